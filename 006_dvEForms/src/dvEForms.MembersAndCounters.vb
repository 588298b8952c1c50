' Holds shared fields of the dvEForms user control and several of its handlers.
' replaceCounterValue splices a value into text at the first regex match. barItemSelect builds the
' destination folder or original file name by adding item captions to a text box's Text and item
' tags to its Tag. btnNext_Click moves to the Word template tab and rebuilds the forms menu and
' ribbon groups from dtMaster and dtChild. Each method catches every exception, logs it to the
' client or server location according to ControlUseAt, and shows it in a message box only when
' show_error is set.
Imports System.Text.RegularExpressions
Imports System.IO
Imports DevExpress.XtraBars
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.ButtonPanel
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraGrid
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.Spreadsheet
Imports System.Security.Permissions
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.Spreadsheet.Formulas
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Layout
Imports DevExpress.XtraGrid.Views.Grid
Imports dvEForms.dvEForms
Imports DevExpress.Office.Utils
Imports System.Diagnostics.Eventing
Imports DevExpress.Utils.Drawing
Imports DevExpress.Office
Imports GalbeRio.ModMain

Partial Public Class dvEForms
    Inherits System.Windows.Forms.UserControl

    Private _ConString As String = ""
    Dim dtControls As New DataTable
    Private GridLevelNode1 As New DevExpress.XtraGrid.GridLevelNode
    Private dsForm As New DataSet
    ''' <summary>
    ''' Field definitions; btnNext_Click matches each child row to its master row through the ID
    ''' column.
    ''' </summary>
    Public dtMaster As New DataTable("MASTER")
    Public dtChild As New DataTable("CHILD")
    Dim previousProfile As String = ""
    Public dtProfiles As New DataTable
    ''' <summary>
    ''' Navbar group whose caption comes from the SelectProfile resource.
    ''' </summary>
    Private profileGroup As NavBarGroup = New NavBarGroup(My.Resources.SelectProfile)
    ''' <summary>
    ''' Refilled with FORMID and FORMNAME from EFORM_MASTER each time Next is clicked.
    ''' </summary>
    Private dtForm As New DataTable
    Private barFields As New DevExpress.XtraBars.BarSubItem
    ''' <summary>
    ''' Field submenus by kind; btnNext_Click clears all four before building the template ribbon.
    ''' </summary>
    Private barFieldsText As New DevExpress.XtraBars.BarSubItem
    Private barFieldsStatic As New DevExpress.XtraBars.BarSubItem
    Private barFieldsNumber As New DevExpress.XtraBars.BarSubItem
    Private barFieldsDate As New DevExpress.XtraBars.BarSubItem
    Private dtFormFields As New DataTable
    Private dtVersionNotes As New DataTable
    Private _UserID As String = ""
    Dim selectedNavbar As String = ""
    ''' <summary>
    ''' Read by btnNext_Click outside new mode: "WORD" shows the rich editor, "EXCEL" shows the
    ''' spreadsheet, and any other value hides the ribbon.
    ''' </summary>
    Private docSelectType As String = ""
    ''' <summary>
    ''' Tells barItemSelect which box gets the clicked item: "FOLDER" means btnDestFolder, "FILE"
    ''' means txtOrgFileName, and any other value means neither.
    ''' </summary>
    Public filefolderName As String = ""
    Dim previousVersionNo As String = "", previousVersionNotes As String = ""
    Dim counterValue As String = "", counterStartsFrom As String = ""
    'To check if any form is loaded
    Dim blnIsFormOpened As Boolean = False
    Dim versionID As String = ""

#Region "Replace Index Value with Actual value"

    ''' <summary>
    ''' The text is searched only once, so only the first match is replaced. For example, text
    ''' "ab&lt;C1&gt;_x", pattern "&lt;C1" and value "7" give a match at index 2 and "&gt;" at
    ''' offset 3 of the tail, so the result is "ab" + "7" + "x" = "ab7x". When there is no match,
    ''' the value is added to the end of the text. After an exception the function returns Nothing.
    ''' </summary>
    Private Function replaceCounterValue(ByVal text As String, ByVal ex As String, ByVal cValue As String)
        Try
            Dim content As String = text
            Dim match As Match = Regex.Match(content, ex)
            If match.Success Then
                ' Text before the match stays unchanged.
                Dim new_text1 As String = content.Substring(0, match.Index)
                ' Tail that starts at the match, searched next for the closing ">".
                Dim new_text2 As String = content.Substring(match.Index, content.Length - match.Index)
                Dim pos1 As Integer = new_text2.IndexOf(">")
                ' The pos1 + 2 skips the ">" and the character after it. If ">" is the last
                ' character, nothing follows the replaced value. If no ">" follows the match, pos1
                ' is -1 and only the first character of the match is dropped.
                Dim new_text3 As String = If(pos1 + 2 <= new_text2.Length, new_text2.Substring(pos1 + 2, new_text2.Length - pos1 - 2), "")
                Return new_text1 + cValue + new_text3
            Else
                Return text + cValue
            End If

        Catch ex1 As Exception

            ' Logs to the client or server location according to where the control runs.
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex1)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex1)
            End If
            If show_error Then
                MessageBox.Show(ex1.ToString)
            End If
        End Try
    End Function

#End Region
    ''' <summary>
    ''' Each click adds to Text and Tag together, so the visible caption and the stored tag stay in
    ''' the same order. Only these two modes are handled.
    ''' </summary>
    Private Sub barItemSelect(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        Try
            'Only folder structure can be selected
            If filefolderName = "FOLDER" Then
                ' In folder mode, nothing can be added until a destination folder has been typed.
                ' This check does not trim, so spaces alone let the click through.
                If btnDestFolder.Text = "" Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(Me, My.Resources.MSG4, strGalbeRioTitle, Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    btnDestFolder.Select()
                    Return
                Else

                    ' The separator adds one "\" to both Text and Tag, only when the text is not
                    ' blank and does not already end with "\". This stops a leading or doubled
                    ' separator.
                    If e.Item.Name = "barFolderSep" Then
                        If Not btnDestFolder.Text.Trim = "" Then
                            If Not btnDestFolder.Text.Trim.EndsWith("\") Then
                                btnDestFolder.Text = btnDestFolder.Text + "\"
                                btnDestFolder.Tag &= "\"
                            End If
                        End If
                    Else
                        btnDestFolder.Text = btnDestFolder.Text + e.Item.Caption
                        btnDestFolder.Tag &= e.Item.Tag
                    End If
                End If
                ' Moves the caret to the end so the user can keep typing after the inserted part.
                btnDestFolder.Select()
                btnDestFolder.SelectionLength = 0
                btnDestFolder.SelectionStart = btnDestFolder.Text.Length
            ElseIf filefolderName = "FILE" Then

                ' File mode has no empty-text guard: a caption can start the name, while a
                ' separator on blank text does nothing.
                If e.Item.Name = "barFolderSep" Then
                    If Not txtOrgFileName.Text.Trim = "" Then
                        If Not txtOrgFileName.Text.Trim.EndsWith("\") Then
                            txtOrgFileName.Text = txtOrgFileName.Text + "\"
                            txtOrgFileName.Tag &= "\"
                        End If
                    End If
                Else
                    txtOrgFileName.Text = txtOrgFileName.Text + e.Item.Caption
                    txtOrgFileName.Tag &= e.Item.Tag
                End If
                txtOrgFileName.Select()
                txtOrgFileName.SelectionLength = 0
                txtOrgFileName.SelectionStart = txtOrgFileName.Text.Length

            End If
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Publish mode index 1 needs at least one child field; otherwise the user stays on the current
    ''' tab.
    ''' </summary>
    Private Sub btnNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext.Click
        Try
            If rdgPublishMode.SelectedIndex = 1 Then
                If dtChild.Rows.Count = 0 Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(Me, My.Resources.MSG7, strGalbeRioTitle, Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return
                End If
            End If

            tcEForms.SelectedTabPage = tpWordTemplate

            'remove all loaded forms
            menuForms.ItemLinks.Clear()

            'add current form
            Dim fItem As New DevExpress.XtraBars.BarButtonItem
            ' The current form's typed name is listed first, ahead of every saved form.
            fItem.Caption = txtFname.Text.Trim
            menuForms.AddItem(fItem)

            'add click event
            AddHandler fItem.ItemClick, AddressOf Me.formClick


            'load all the forms into menu
            dtForm = objDB.cmdDataTable("SELECT FORMID,FORMNAME FROM EFORM_MASTER")

            For k = 0 To dtForm.Rows.Count - 1
                Dim formItem As New DevExpress.XtraBars.BarButtonItem
                formItem.Caption = dtForm.Rows(k)("FORMNAME").ToString
                menuForms.AddItem(formItem)

                'add click event
                AddHandler formItem.ItemClick, AddressOf Me.formClick
            Next

            barFieldsText.ItemLinks.Clear()
            barFieldsStatic.ItemLinks.Clear()
            barFieldsNumber.ItemLinks.Clear()
            barFieldsDate.ItemLinks.Clear()

            ' Clears the four ribbon groups so repeated Next clicks rebuild them instead of adding
            ' duplicates.
            rpgDocPRop.ItemLinks.Clear()
            rpgDynamicIndex.ItemLinks.Clear()
            rpgUserControl.ItemLinks.Clear()
            rpgIndexes.ItemLinks.Clear()

            ' Copies each dynamic field link's caption from the navbar into the dynamic index
            ' ribbon group.
            For i As Integer = 0 To nbDynamicFields.ItemLinks.Count - 1
                Dim fItem1 As New DevExpress.XtraBars.BarButtonItem
                fItem1.Caption = nbDynamicFields.ItemLinks.Item(i).Caption
                rpgDynamicIndex.ItemLinks.Add(fItem1)
                'add click event
                AddHandler fItem1.ItemClick, AddressOf Me.controlClick
            Next

            For i As Integer = 0 To dtMaster.Rows.Count - 1


                ' Finds this master row's children by concatenating its ID into a DataTable
                ' filter.
                Dim rowz() As DataRow = dtChild.Select("ID=" & dtMaster.Rows(i)("ID").ToString)
                For j = 0 To rowz.Length - 1

                    Dim jItem As New DevExpress.XtraBars.BarButtonItem
                    ''''''Indexes - group 0
                    If rowz(j)("GROUPENUM").ToString = "0" Then
                        rpgIndexes.ItemLinks.Add(jItem)


                        'Document Properties - group1
                    ElseIf rowz(j)("GROUPENUM").ToString = "1" And rowz(j)("TYPE").ToString <> "MEMOTEXTBOX" Then
                        rpgDocPRop.ItemLinks.Add(jItem)

                        'User Controls - group2, group3, group1, group4, memotextbox in user control
                    ElseIf (rowz(j)("GROUPENUM").ToString = "2" Or rowz(j)("GROUPENUM").ToString = "3" Or rowz(j)("GROUPENUM").ToString = "1" Or rowz(j)("GROUPENUM").ToString = "4") And (rowz(j)("ITEMS").ToString <> "SPACER") Or (rowz(j)("GROUPENUM").ToString = "1" And rowz(j)("TYPE").ToString = "MEMOTEXTBOX") Then
                        rpgUserControl.ItemLinks.Add(jItem)

                        'Indexes - all others
                    ElseIf rowz(j)("ITEMS").ToString <> "SPACER" And rowz(j)("GROUPENUM").ToString <> "5" Then
                        rpgIndexes.ItemLinks.Add(jItem)
                    End If

                    jItem.Caption = rowz(j)("NAME").ToString

                    'add click event
                    AddHandler jItem.ItemClick, AddressOf Me.controlClick
                Next
            Next


            ' A group with no items is hidden so the ribbon shows no empty sections.
            If rpgDocPRop.ItemLinks.Count = 0 Then
                rpgDocPRop.Visible = False
            Else
                rpgDocPRop.Visible = True
            End If

            If rpgDynamicIndex.ItemLinks.Count = 0 Then
                rpgDynamicIndex.Visible = False
            Else
                rpgDynamicIndex.Visible = True
            End If

            If rpgIndexes.ItemLinks.Count = 0 Then
                rpgIndexes.Visible = False
            Else
                rpgIndexes.Visible = True
            End If

            If rpgUserControl.ItemLinks.Count = 0 Then
                rpgUserControl.Visible = False
            Else
                rpgUserControl.Visible = True
            End If

            ' In new mode the ribbon needs a loaded document, either rich text or a spreadsheet
            ' path, plus at least one master field.
            If Me.Mode = FormOpenMode.NewMode Then
                If RichEditControl1.Text = "" And SpreadsheetControl1.Document.Path = "" Then
                    RibbonControl1.Visible = False
                Else
                    If dtMaster.Rows.Count = 0 Then
                        RibbonControl1.Visible = False
                    Else
                        RibbonControl1.Visible = True
                    End If
                End If
            Else
                ' Outside new mode, the document type decides which editor and panel are enabled
                ' and visible. The ribbon still depends on dtMaster having rows.
                If docSelectType = "WORD" Then
                    RichEditControl1.Enabled = True
                    SpreadsheetControl1.Enabled = False
                    RichEditControl1.Visible = True
                    SpreadsheetControl1.Visible = False
                    pnlExcel.Visible = False
                    pnlWord.Visible = True
                    If dtMaster.Rows.Count = 0 Then
                        RibbonControl1.Visible = False
                    Else
                        RibbonControl1.Visible = True
                    End If
                ElseIf docSelectType = "EXCEL" Then
                    RichEditControl1.Enabled = False
                    SpreadsheetControl1.Enabled = True
                    RichEditControl1.Visible = False
                    SpreadsheetControl1.Visible = True
                    pnlExcel.Visible = True
                    pnlWord.Visible = False
                    If dtMaster.Rows.Count = 0 Then
                        RibbonControl1.Visible = False
                    Else
                        RibbonControl1.Visible = True
                    End If
                Else
                    RibbonControl1.Visible = False
                End If
            End If

        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub txtFormTitle_Click(sender As Object, e As EventArgs) Handles txtFormTitle.Click
        Try
            ' Each click alternates between selecting all and clearing the selection, with
            ' blnSwitch holding the state between clicks.
            If blnSwitch Then
                txtFormTitle.DeselectAll()
                blnSwitch = False
            Else
                txtFormTitle.SelectAll()
                blnSwitch = True
            End If
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Defaults to client; when set to neither client nor server, errors are not logged.
    ''' </summary>
    Private _controlUseAt As UseAt = UseAt.Client
    Dim _FormID As String = ""
    ''' <summary>
    ''' Toggle state used only by txtFormTitle_Click; it starts False, so the first click selects
    ''' all.
    ''' </summary>
    Private blnSwitch As Boolean = False


    Private Sub rbnDocumentSaveType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbnDocumentSaveType.SelectedIndexChanged
        Try
            ' The save-original checkbox shows for every save type except the first.
            If rbnDocumentSaveType.SelectedIndex = 0 Then
                chkSaveOriginal.Visible = False
            Else
                chkSaveOriginal.Visible = True
            End If
        Catch ex As Exception
            If ControlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf ControlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

End Class
