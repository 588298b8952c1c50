' Drives the e-form designer's wizard steps and the placeholder menus used while editing a
' template. Browsing picks a Word or Excel template, loads it into the matching editor and records
' which kind it is in docSelectType. The Next step then rebuilds DynamicMenu from fixed date and
' time tokens, the EFORM_CATEGORY table, the dtChild field rows and a counter entry. controlClick
' writes a <<caption>> placeholder into whichever editor docSelectType names, and ShowCounterForm
' puts a counter token into the destination folder or file name. Each handler catches its own
' exceptions, logs them to the client or server log chosen by ControlUseAt, and shows the full
' text only when show_error is set.
Imports DevExpress.XtraGrid
Imports dvAttachment
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports DevExpress.Spreadsheet
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraTab

Partial Public Class dvEForms
    Inherits System.Windows.Forms.UserControl

#Region "Tab change"

    ''' <summary>
    ''' Returns to the tab at index 1 and expands every master row of GridView2 so its detail rows
    ''' are visible, then resizes the grid to fit the expanded rows.
    ''' </summary>
    Private Sub btnPrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrevious.Click
        Try
            Me.tcEForms.SelectedTabPageIndex = 1
            For i As Int16 = 0 To Me.GridView2.RowCount - 1 Step 1
                Me.GridView2.ExpandMasterRow(i)
            Next
            UpdateGridHeight()
        Catch ex As Exception
            ' Same error pattern as every handler here: log to the location that matches
            ' ControlUseAt, and show the full exception text only when show_error is on.
            If (ControlUseAt = UseAt.Client) Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            Else If (ControlUseAt = UseAt.Server) Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

#End Region

#Region "From Browse Window"
    Private Sub formClick(ByVal sender As System.Object, _
    ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
    End Sub

    ''' <summary>
    ''' Inserts the clicked menu item's caption, wrapped as &lt;&lt;caption&gt;&gt;, into the active
    ''' template editor. docSelectType decides which editor: "WORD" for the rich edit control,
    ''' "EXCEL" for the spreadsheet. Any other value does nothing.
    ''' </summary>
    Private Sub controlClick(ByVal sender As System.Object, _
    ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        Try
            If docSelectType = "WORD" Then
                ' With no selection, the placeholder goes in at the caret. The edit happens inside
                ' BeginUpdateDocument/EndUpdateDocument on the caret's sub-document, so headers
                ' and other sub-documents are handled too.
                If RichEditControl1.Document.Selection.Length = 0 Then
                    Dim cursorPos As DocumentPosition = RichEditControl1.Document.CaretPosition
                    Dim updatePos As SubDocument = cursorPos.BeginUpdateDocument()
                    updatePos.InsertText(cursorPos, "<<" & e.Item.Caption & ">>")
                    cursorPos.EndUpdateDocument(updatePos)
                Else
                    ' With a selection, the selected range is deleted first and the placeholder is
                    ' then inserted at the caret, so it replaces the selected text. Errors in this
                    ' block are swallowed and do not reach the outer logging.
                    Dim cursorPos As DocumentPosition = RichEditControl1.Document.CaretPosition
                    Dim updatePos As SubDocument = cursorPos.BeginUpdateDocument()
                    Try
                        updatePos.Delete(updatePos.CreateRange(RichEditControl1.Document.Selection.Start, RichEditControl1.Document.Selection.Length))
                        updatePos.InsertText(cursorPos, "<<" & e.Item.Caption & ">>")
                        cursorPos.EndUpdateDocument(updatePos)

                    Catch ex As Exception
                    End Try
                End If
            ElseIf docSelectType = "EXCEL" Then
                ' While a cell is being edited, its text lives in an inner TextBox rather than in
                ' the cell. So that TextBox is found and edited, and the editor is then closed
                ' with Default mode to commit the new text to the cell.
                If SpreadsheetControl1.IsCellEditorActive Then
                    Dim t As TextBox = FindTextBox(SpreadsheetControl1.Controls)
                    If t IsNot Nothing Then
                        ' Any non-empty selection is replaced. With no selection the placeholder
                        ' goes in at SelectionStart.
                        If (t.SelectionLength > 0) Then
                            t.SelectedText = t.SelectedText.Replace(t.SelectedText, "<<" & e.Item.Caption & ">>")
                            SpreadsheetControl1.CloseCellEditor(DevExpress.XtraSpreadsheet.CellEditorEnterValueMode.Default)
                        Else
                            Dim intPosition As Int32 = t.SelectionStart
                            ' Worked case: text "Total ", SelectionStart 6 and caption "Qty" give
                            ' "Total <<Qty>>".
                            t.Text = t.Text.Insert(intPosition, "<<" & e.Item.Caption & ">>")
                            SpreadsheetControl1.CloseCellEditor(DevExpress.XtraSpreadsheet.CellEditorEnterValueMode.Default)
                        End If
                    End If
                Else
                    ' Not editing: the active cell's whole value is overwritten with the
                    ' placeholder, not appended to.
                    Dim myRange As DevExpress.Spreadsheet.CellRange = SpreadsheetControl1.ActiveCell
                    myRange.SetValue("<<" & e.Item.Caption & ">>")
                End If
            End If
        Catch ex As Exception
            If (ControlUseAt = UseAt.Client) Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            Else If (ControlUseAt = UseAt.Server) Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Depth-first search of a control tree that returns the first TextBox found, or Nothing if
    ''' there is none. A direct child is tested before its own children are searched, and the loop
    ''' stops as soon as a recursive call finds a match.
    ''' </summary>
    Private Function FindTextBox(ByVal controls As Control.ControlCollection) As TextBox
        FindTextBox = Nothing
        For Each oControl As Control In controls
            FindTextBox = TryCast(oControl, TextBox)
            If FindTextBox IsNot Nothing Then
                Exit For
            Else
                ' Count is an Integer used as a Boolean, so any non-zero child count triggers the
                ' recursion.
                If oControl.Controls.Count Then
                    FindTextBox = FindTextBox(oControl.Controls)
                    If FindTextBox IsNot Nothing Then
                        Exit For
                    End If
                End If
            End If
        Next
    End Function
#End Region
    ''' <summary>
    ''' Lets the user pick a template file and shows it in the matching editor. The file name box
    ''' shows only the last path segment, and the full path goes in its tooltip. Browse is disabled
    ''' and Clear enabled, so choosing another file needs Clear first.
    ''' </summary>
    Private Sub btnBrowseWordFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseWordFile.Click
        Try

            fdWordTemplate.Filter = "Word files|*.doc;*.docx|Excel files|*.xls;*.xlsx"


            If fdWordTemplate.ShowDialog = Windows.Forms.DialogResult.OK Then
                txtWordFilename.Text = New String(fdWordTemplate.FileName.Split("\"c).Last.ToArray)
                txtWordFilename.ToolTip = fdWordTemplate.FileName
                Me.txtWordFilename.Enabled = False
                Me.btnBrowseWordFile.Enabled = False
                Me.btnClear.Enabled = True
                ' The type comes from the text after the last dot, upper-cased. "Order.v2.docx"
                ' gives "DOCX". A name with no dot yields the whole path, which matches neither
                ' branch, so docSelectType becomes "".
                Dim lastStr As String = fdWordTemplate.FileName.Split(".").Last().ToString.ToUpper
                ' Each branch shows and enables one editor and its panel and hides the other.
                ' docSelectType is set only after LoadDocument returns, so a failed load keeps the
                ' old value.
                If lastStr = "DOC" Or lastStr = "DOCX" Then
                    Me.RichEditControl1.Enabled = True
                    Me.pnlExcel.Visible = False
                    Me.pnlWord.Visible = True
                    Me.RichEditControl1.Visible = True
                    Me.SpreadsheetControl1.Visible = False
                    Me.RichEditControl1.Enabled = True
                    Me.SpreadsheetControl1.Enabled = False

                    Me.RichEditControl1.LoadDocument(fdWordTemplate.FileName)
                    docSelectType = "WORD"
                ElseIf lastStr = "XLS" Or lastStr = "XLSX" Then
                    Me.RichEditControl1.Enabled = False
                    Me.pnlExcel.Visible = True
                    Me.pnlWord.Visible = False
                    Me.RichEditControl1.Visible = False
                    Me.SpreadsheetControl1.Visible = True
                    Me.RichEditControl1.Enabled = False
                    Me.SpreadsheetControl1.Enabled = True

                    Me.SpreadsheetControl1.LoadDocument(fdWordTemplate.FileName)
                    docSelectType = "EXCEL"
                Else
                    docSelectType = ""
                End If
                ' The ribbon is shown only when dtMaster has rows.
                If dtMaster.Rows.Count = 0 Then
                    Me.RibbonControl1.Visible = False
                Else
                    Me.RibbonControl1.Visible = True
                End If
                ' The Next button reads as Next when a template name is shown, otherwise as Skip.
                If txtWordFilename.Text <> "" Then
                    btnNext2.Text = My.Resources.NextCaption
                Else
                    btnNext2.Text = My.Resources.Skip
                End If
            End If
        Catch ex As Exception
            If (ControlUseAt = UseAt.Client) Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            Else If (ControlUseAt = UseAt.Server) Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>Step 1's Next: the form's fields page.</summary>
    Private Sub btnNextGeneral_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNextGeneral.Click
        Me.tcEForms.SelectedTabPage = tpFormTemplate
    End Sub

    ''' <summary>
    ''' Moves to the other-settings page and rebuilds the placeholder menu. Both tables have their
    ''' pending changes accepted before the menu is built from them.
    ''' </summary>
    Private Sub btnNext2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNext2.Click
        Try
            Me.tcEForms.SelectedTabPage = tpOtherSettings
            ' Clearing DynamicMenu first matters: GenerateMenu adds its submenus again on every
            ' call, so without this, repeated visits would stack duplicate entries.
            DynamicMenu.ItemLinks.Clear()
            dtMaster.AcceptChanges()
            dtChild.AcceptChanges()
            ' GenerateMenu clears barfldMenu's links, so the field items below must be added after
            ' it. Reversing the order would drop them.
            GenerateMenu()
            For i As Int32 = 0 To dtChild.Rows.Count - 1
                ' Each dtChild row except SPACER rows becomes a field item with caption <<NAME>>
                ' and the row's TYPE as its Tag.
                If dtChild.Rows(i)("TYPE").ToString() <> "SPACER" Then
                    Dim WFItem = New DevExpress.XtraBars.BarButtonItem
                    WFItem.Caption = "<<" & (dtChild.Rows(i)("NAME").ToString()) & ">>"
                    WFItem.Tag = dtChild.Rows(i)("TYPE").ToString()
                    barfldMenu.AddItem(WFItem)
                    AddHandler WFItem.ItemClick, AddressOf barItemSelect
                End If
            Next
            Me.txtOrgFileName.Select()
            ' Save-type option 1 is enabled only when a Word or Excel template is loaded, and
            ' index 0 is then selected. In edit mode with a template, the first pass only sets
            ' pageLoad, leaving the selection as loaded. Later passes reset it to 0.
            If (Mode = FormOpenMode.NewMode) Then
                If docSelectType <> "WORD" And docSelectType <> "EXCEL" Then
                    rbnDocumentSaveType.Properties.Items(1).Enabled = False
                    rbnDocumentSaveType.SelectedIndex = 0
                Else
                    rbnDocumentSaveType.Properties.Items(1).Enabled = True
                    rbnDocumentSaveType.SelectedIndex = 0
                End If
            Else
                If docSelectType <> "WORD" And docSelectType <> "EXCEL" Then
                    rbnDocumentSaveType.Properties.Items(1).Enabled = False
                    rbnDocumentSaveType.SelectedIndex = 0
                Else
                    If (pageLoad = True) Then
                        rbnDocumentSaveType.Properties.Items(1).Enabled = True
                        rbnDocumentSaveType.SelectedIndex = 0
                    Else
                        pageLoad = True
                    End If
                End If
            End If
        Catch ex As Exception
            If (ControlUseAt = UseAt.Client) Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            Else If (ControlUseAt = UseAt.Server) Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Shared scratch reference: GenerateMenu reassigns it to each new item in turn, so after a
    ''' build it holds only the last item created.
    ''' </summary>
    Private WithEvents WFItem As DevExpress.XtraBars.BarButtonItem
    ''' <summary>
    ''' Builds the submenus of DynamicMenu in a fixed order: separator, fields, date, time,
    ''' categories, counter. Date, time and category items are recreated on each call. Their
    ''' containers are cleared first, so old items are unlinked rather than duplicated.
    ''' </summary>
    Private Sub GenerateMenu()
        Try
            DynamicMenu.AddItem(barFolderSep)
            barfldMenu.ClearLinks()
            barCategoryList.ClearLinks()

            DynamicMenu.AddItem(barfldMenu)
            barDate.ItemLinks.Clear()
            ' Removing before adding keeps exactly one barItemSelect subscription on the separator
            ' however many times the menu is rebuilt.
            RemoveHandler barFolderSep.ItemClick, AddressOf barItemSelect
            AddHandler barFolderSep.ItemClick, AddressOf barItemSelect
            DynamicMenu.AddItem(barDate)

            ' For date and time items the Tag holds the literal placeholder text, while the
            ' caption comes from resources. The two differ, for example a resource named mm with
            ' tag <<mi>>, so any code reading these items must match on Tag, not Caption.
            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.DtMenu_DDMMYYY
            WFItem.Tag = "<<DDMMYYYY>>"
            WFItem.Enabled = True
            barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf barItemSelect

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.DtMenu_MMDDYYYY
            WFItem.Tag = "<<MMDDYYYY>>"
            WFItem.Enabled = True
            barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf barItemSelect

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.DtMenu_YYYYMMDD
            WFItem.Tag = "<<YYYYMMDD>>"
            WFItem.Enabled = True
            barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf barItemSelect

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.DtMenu_DD
            WFItem.Tag = "<<DD>>"
            WFItem.Enabled = True
            barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf barItemSelect

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.DtMenu_DDD
            WFItem.Tag = "<<DDD>>"
            WFItem.Enabled = True
            barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf barItemSelect

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.DtMenu_MM
            WFItem.Tag = "<<MM>>"
            WFItem.Enabled = True
            barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf barItemSelect

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.DtMenu_MMM
            WFItem.Tag = "<<MMM>>"
            WFItem.Enabled = True
            barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf barItemSelect

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.DtMenu_YY
            WFItem.Tag = "<<YY>>"
            WFItem.Enabled = True
            barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf barItemSelect

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.DtMenu_YYYY
            WFItem.Tag = "<<YYYY>>"
            WFItem.Enabled = True
            barDate.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf barItemSelect

            barTime.ItemLinks.Clear()
            DynamicMenu.AddItem(barTime)

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.TmMenu_HHmmss
            WFItem.Tag = "<<HHmiss>>"
            WFItem.Enabled = True
            barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf barItemSelect

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.TmMenu_hhmmsstt
            WFItem.Tag = "<<hhmisstt>>"
            WFItem.Enabled = True
            barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf barItemSelect

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.TmMenu_HH
            WFItem.Tag = "<<HH>>"
            WFItem.Enabled = True
            barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf barItemSelect

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.TmMenu__hh
            WFItem.Tag = "<<hh>>"
            WFItem.Enabled = True
            barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf barItemSelect

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.TmMenu_mm
            WFItem.Tag = "<<mi>>"
            WFItem.Enabled = True
            barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf barItemSelect

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.TmMenu_ss
            WFItem.Tag = "<<ss>>"
            WFItem.Enabled = True
            barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf barItemSelect

            WFItem = New DevExpress.XtraBars.BarButtonItem
            WFItem.Caption = My.Resources.TmMenu_tt
            WFItem.Tag = "<<tt>>"
            WFItem.Enabled = True
            barTime.AddItem(WFItem)
            AddHandler WFItem.ItemClick, AddressOf barItemSelect

            Dim dt As DataTable = New DataTable()
            ' One item per EFORM_CATEGORY row, with CATEGORYNAME as the caption and CATEGORYID as
            ' the Tag. An empty table leaves the category submenu empty but still added.
            dt = objDB.cmdDataTable("SELECT CATEGORYID,CATEGORYNAME FROM EFORM_CATEGORY")
            For i As Int16 = 0 To dt.Rows.Count - 1 Step 1
                WFItem = New DevExpress.XtraBars.BarButtonItem
                WFItem.Caption = dt.Rows(i)("CATEGORYNAME").ToString
                WFItem.Tag = dt.Rows(i)("CATEGORYID").ToString
                WFItem.Enabled = True
                barCategoryList.AddItem(WFItem)
                AddHandler WFItem.ItemClick, AddressOf barItemSelect
            Next
            dt.Dispose()
            DynamicMenu.AddItem(barCategoryList)

            ' The counter entry uses ShowCounterForm instead of barItemSelect, and its Tag
            ' "COUNTER" is what ShowCounterForm receives as e.Item.Tag.
            Dim barCounter As New DevExpress.XtraBars.BarButtonItem
            barCounter.Caption = My.Resources.Counter
            barCounter.Tag = "COUNTER"
            AddHandler barCounter.ItemClick, AddressOf ShowCounterForm
            DynamicMenu.AddItem(barCounter)


        Catch ex As Exception
            If (ControlUseAt = UseAt.Client) Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            Else If (ControlUseAt = UseAt.Server) Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Opens the counter dialog and writes the counter token into the destination folder or the
    ''' file name, depending on filefolderName. For any other value of filefolderName nothing is
    ''' changed.
    ''' </summary>
    Private Sub ShowCounterForm(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        Try
            Dim frmCounter As New frmCounter(CBool(_Mode), Me.counterValue)

            If filefolderName = "FOLDER" Then

                ' A folder target must already have a destination. Otherwise the MSG4 warning is
                ' shown, focus moves to the folder box, and the dialog never opens.
                If (btnDestFolder.Text = "") Then
                    XtraMessageBox.Show(Me, My.Resources.MSG4, GalbeRio.ModMain.strGalbeRioTitle, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                    btnDestFolder.Select()
                    Exit Sub
                End If
                ' Only OK updates counterValue and counterStartsFrom. The replacement below runs
                ' either way, using the current counterValue.
                If frmCounter.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Me.counterValue = frmCounter.counterString
                    Me.counterStartsFrom = Me.counterValue

                End If
                ' The displayed text is matched on the prefix "<<" plus the Counter resource plus
                ' ":", while the Tag is matched on the item's Tag, so the two strings carry
                ' different forms of the token.
                btnDestFolder.Text = replaceCounterValue(btnDestFolder.Text.Trim, "<<" & My.Resources.Counter & ":", counterValue)
                btnDestFolder.Tag = replaceCounterValue(btnDestFolder.Tag, e.Item.Tag, "COUNTER")
            ElseIf filefolderName = "FILE" Then
                If frmCounter.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Me.counterValue = frmCounter.counterString
                    Me.counterStartsFrom = Me.counterValue

                End If
                txtOrgFileName.Text = replaceCounterValue(txtOrgFileName.Text.Trim, "<<" & My.Resources.Counter & ":", counterValue)
                ' Appending "" turns a Nothing Tag into an empty string before it is passed on.
                txtOrgFileName.Tag = replaceCounterValue(txtOrgFileName.Tag & "", e.Item.Tag, "COUNTER")
            End If

        Catch ex As Exception
            If (ControlUseAt = UseAt.Client) Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            Else If (ControlUseAt = UseAt.Server) Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

End Class
