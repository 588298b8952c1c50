' Backs the watch-folder wizard's destination and index-mapping screens. It re-checks the
' navigation buttons on text edits, picks a destination through the OpenVault chooser, fills user
' lookups, moves between tab pages, normalises the file-extension filter, loads a sample XML or
' CSV index file and flattens a DOCUMENT/FIELD dataset into one table. The field names in
' cmbFieldNames, the grid rows in gvIndexMapped and the property table in DSTMP together decide
' which insert entries BarSubIndex shows. That menu is rebuilt by addmenus_BarSubIndex, which
' first releases the old entries through ClearIndexMenuItems. Each menu click sends its caption on
' to Menuclick_FilefolderFormat.
Imports System.Data
Imports System.Data.OleDb
Imports System.IO
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports MelveTix.DownloadedDoc
Imports MelveTix.getMails
Imports System.Net.Mail
Imports DevExpress.Emf
Imports DevExpress.XtraRichEdit
Imports System.Configuration.ConfigurationManager
Imports System.Xml
Imports DevExpress.XtraBars

Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils

Imports Server_Application.FO_Utility
Imports OpenVault
Imports DevExpress.XtraGrid.Views.Base
Imports GalbeRio

Partial Friend Class frmWatchFolderWizard
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Fields"


#End Region

#Region "TextBoxs"
    ''' <summary>
    ''' Any edit to the watch folder path only re-runs Enable_DisablePREVNEXT, so the Prev/Next
    ''' state follows the text. Errors are logged and are shown only when show_error is set.
    ''' </summary>
    Private Sub txtwatchfolderpath_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtwatchfolderpath.EditValueChanged
        Try
            Enable_DisablePREVNEXT()
        Catch ex As System.Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Like the path handler, a name edit only refreshes the navigation buttons.
    ''' </summary>
    Private Sub txtName_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.EditValueChanged
        Try
            Enable_DisablePREVNEXT()
        Catch ex As System.Exception
            WriteLogServer(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
#End Region

#Region "buttons"
    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        Try

            ' A new chooser is built on each click and assigned to the form-level frmOV. It is
            ' disposed below once the dialog closes.
            frmOV = New OpenVault.frmOpenvault(strUserId, "SEARCH", "", False, "*.msg", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.LocationChooser)

            frmOV.DefaultLocation = "DV"
            frmOV.TopMost = True

            If frmOV.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' Only the first selected entry is used. Its name path is shown, and the last
                ' segment of its ID path goes to Tag, so an ID path like A\B\X12 stores X12.
                txtLocation.Text = frmOV.arrNamePath(0).ToString
                txtLocation.Tag = System.IO.Path.GetFileName(frmOV.arrIDPath(0).ToString)
            End If

            frmOV.Dispose()

        Catch ex As System.Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
#End Region

#Region "Sreen2"

    ''' <summary>
    ''' Binds lkp to users with DELFLAG '1', ACTIVE 1 and READONLYUSER '0', ordered by name. USERID
    ''' is the value and USERS is the display text, and the first row is preselected.
    ''' </summary>
    Private Sub FillUsers(ByRef lkp As LookUpEdit)
        Try

            Dim ds As New DataSet
            objDB.cmdDataset("SELECT USERID ,USERNAME AS USERS FROM USERMASTER WHERE DELFLAG='1' AND ACTIVE=1 AND READONLYUSER='0' ORDER BY USERNAME", ds, "USER")
            ' UR0000 is read without the other filters, so it is added even when the main query
            ' leaves it out.
            Dim dT_SYS As DataTable = objDB.cmdDataTable("SELECT  USERID ,USERNAME AS USERS FROM USERMASTER WHERE USERID='UR0000'")

            If dT_SYS.Rows.Count > 0 Then
                Dim ndr_SYS As DataRow = ds.Tables("USER").NewRow
                ndr_SYS("USERID") = dT_SYS.Rows(0)("USERID")
                ndr_SYS("USERS") = dT_SYS.Rows(0)("USERS")
                ' Inserting at position 0 makes this row the one selected by default further down.
                ' AcceptChanges stops it from counting as a pending addition.
                ds.Tables("USER").Rows.InsertAt(ndr_SYS, 0)
                ds.Tables("USER").AcceptChanges()
            End If

            lkp.Properties.Columns.Clear()

            lkp.Properties.DataSource = ds.Tables("USER")

            ' The lookup columns are named after the table's own columns (USERID, USERS). The
            ' first column is hidden below, so the user sees names only.
            lkp.Properties.Columns.Add(New LookUpColumnInfo(ds.Tables("USER").Columns(0).ToString))
            lkp.Properties.Columns.Add(New LookUpColumnInfo(ds.Tables("USER").Columns(1).ToString))
            lkp.Properties.DisplayMember = ds.Tables("USER").Columns(1).ToString
            lkp.Properties.ValueMember = ds.Tables("USER").Columns(0).ToString

            lkp.Properties.TextEditStyle = TextEditStyles.HideTextEditor

            lkp.Properties.Columns(0).Visible = False
            ' With no rows this index throws, and the handler below only logs it, leaving lkp
            ' bound but without a value.
            lkp.EditValue = ds.Tables("USER").Rows(0)(0)
            ds.Dispose()

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub


#End Region

#Region "comboboxes"
    ''' <summary>
    ''' Index 0 drops any chosen location and disables Browse. Index 1 only enables Browse and keeps
    ''' the current location. Any other index changes nothing.
    ''' </summary>
    Private Sub RbtnDestOpt_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RbtnDestOpt.SelectedIndexChanged
        Try
            If RbtnDestOpt.SelectedIndex = 0 Then
                txtLocation.Text = ""
                txtLocation.Tag = ""
                cmdBrowse.Enabled = False
            ElseIf RbtnDestOpt.SelectedIndex = 1 Then
                cmdBrowse.Enabled = True
            End If
        Catch ex As System.Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
#End Region

#Region "Screen3"
    ''' <summary>
    ''' Back from screen 3 returns to the first tab page.
    ''' </summary>
    Private Sub btnPrev3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev3.Click
        Try
            tcWatchFolder.SelectedTabPageIndex = 0
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' When capture type is not 2, index-file options 0 and 1 need a field name, and capture type 0
    ''' also needs a captured path. After those checks the filter is normalised, the wizard moves to
    ''' tab 3, and a new wizard gets defaults and a fresh index menu.
    ''' </summary>
    Private Sub btnNext3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNext3.Click
        Try

            If rdgCapture_Type.SelectedIndex <> 2 Then
                If ((rdgIndxFile.SelectedIndex = 0 Or rdgIndxFile.SelectedIndex = 1) And cmbFieldNames.EditValue = "") Then
                    XtraMessageBox.Show(Message("WF15"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If

                If (rdgIndxFile.SelectedIndex = 0 Or rdgIndxFile.SelectedIndex = 1) And rdgCapture_Type.SelectedIndex = 0 And txtcapturedpath.Text.Trim = "" Then
                    XtraMessageBox.Show(Message("WF16"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    txtcapturedpath.Focus()
                    Exit Sub
                End If

                '________________________________ Email Email Prop -Arr
                CHKEMAILMETADATA.Checked = False

            End If


            ' ___________________ Validate Filters __________________

            validatefilters()

            tcWatchFolder.SelectedTabPageIndex = 3

            ' Defaults and the menu rebuild apply only while strwfid is empty; otherwise the
            ' loaded settings are left alone.
            If strwfid = "" Then


                ' CHKEMAILMETADATA is cleared above only for capture types other than 2, so here
                ' it keeps whatever the user chose.
                If rdgCapture_Type.SelectedIndex = 2 And CHKEMAILMETADATA.Checked Then

                    Dim dr() As DataRow
                    ' TryCast gives Nothing if the lookup is not bound to a DataTable; the Select
                    ' call then throws and the error is logged.
                    dr = TryCast(Me.lkpProfile.Properties.DataSource, DataTable).Select("PROFILENAME='Email'")

                    If dr.Count > 0 Then
                        If dr(0)("PROFILEID").ToString <> "" Then
                            lkpProfile.EditValue = dr(0)("PROFILEID").ToString

                            ' Replaces the index rows and the field-name list with one entry per
                            ' arrEmail item. The received-date property also gets a yyyy-MM-dd
                            ' format.
                            dtindex.Rows.Clear()
                            cmbFieldNames.Properties.Items.Clear()
                            For R As Integer = 0 To arrEmail.Count - 1

                                Dim nr As DataRow
                                nr = dtindex.NewRow
                                nr("MAPPEDINDEXNAME") = arrEmail(R)
                                If arrEmail(R) = My.Resources.Prop_Received Then
                                    nr("FORMAT") = "yyyy-MM-dd"
                                End If
                                dtindex.Rows.Add(nr)
                                cmbFieldNames.Properties.Items.Add(arrEmail(R))
                            Next
                        End If

                    End If

                End If
                ' ______________________________________________________
                lkpuser_adv.EditValue = "UR0001"

                ' The menu is built from the email field names just loaded into cmbFieldNames.
                addmenus_BarSubIndex()
            End If

            ' Runs for new and existing wizards alike, so the lookup never shows its ID column.
            lkpProfile.Properties.Columns("PROFILEID").Visible = False

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Turns the comma list into dot-prefixed extensions, dropping blanks and lone dots. For
    ''' example, "pdf, .doc ,, ." splits into pdf, .doc, an empty entry and a dot, and becomes
    ''' ".pdf,.doc".
    ''' </summary>
    Private Sub validatefilters()
        Try
            '_________________________________________  File extension  _________________________________

            If txtfilter.Text.Trim <> "" And Not txtfilter.Text = My.Resources.WatchFolder_FileExtension Then

                Dim this_split_values() = txtfilter.Text.Trim.Split(",")
                Dim strExtensionList = ""
                Dim this_value As String
                For Each this_value In this_split_values
                    this_value = this_value.Trim
                    If this_value <> "" And Not this_value = "." Then
                        If this_value.StartsWith(".") Then
                            If strExtensionList = "" Then
                                strExtensionList = this_value & ","
                            Else
                                strExtensionList = strExtensionList & this_value & ","
                            End If
                        Else
                            If strExtensionList = "" Then
                                strExtensionList = "." & this_value & ","
                            Else
                                strExtensionList = strExtensionList & "." & this_value & ","
                            End If
                        End If
                    End If
                Next
                ' Only the trailing comma is stripped. If every entry was dropped, the list is
                ' empty and the box is cleared.
                If strExtensionList.EndsWith(",") Then
                    txtfilter.Text = strExtensionList.Substring(0, strExtensionList.Length - 1)
                Else
                    txtfilter.Text = strExtensionList
                End If

            End If


        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Each name in cmbFieldNames becomes a menu entry captioned &lt;&lt;name&gt;&gt;. A field
    ''' counts as a date when its mapped property is DV0004, or when DSTMP lists that property with
    ''' DATATYPE DATE. Date fields get a submenu of five format buttons.
    ''' </summary>
    Private Sub addmenus_BarSubIndex()

        Try

            ' The earlier items are released first so that repeated calls do not stack duplicate entries.
            ClearIndexMenuItems(BarSubIndex)

            For Each strItem As String In cmbFieldNames.Properties.Items


                Dim blnIsDate As Boolean = False
                ' Only the first grid row whose MAPPEDINDEXNAME matches is considered; every
                ' branch leaves the loop at that row.
                For i As Integer = 0 To gvIndexMapped.RowCount - 1


                    If strItem = gvIndexMapped.GetRowCellValue(i, "MAPPEDINDEXNAME").ToString() Then

                        If gvIndexMapped.GetRowCellValue(i, "PROPERTYID").ToString() = "DV0004" Then
                            blnIsDate = True
                            Exit For
                        ElseIf gvIndexMapped.GetRowCellValue(i, "PROPERTYID").ToString() = "" Then
                            Exit For
                        Else
                            Dim drprop() As DataRow
                            ' The property's DATATYPE comes from the first table of DSTMP; if the
                            ' property is not found there, the field stays a plain entry.
                            drprop = DSTMP.Tables(0).Select("PROPERTYID='" & gvIndexMapped.GetRowCellValue(i, "PROPERTYID").ToString & "'")
                            If drprop.Count > 0 Then
                                If drprop(0)("DATATYPE").ToString.ToUpper = "DATE" Then
                                    blnIsDate = True
                                    Exit For
                                End If
                            End If
                            Exit For
                        End If

                    End If


                Next


                If blnIsDate Then

                    Dim barsubitem As DevExpress.XtraBars.BarSubItem
                    ' The submenu itself gets no click handler; only its five format buttons below
                    ' do.
                    barsubitem = New BarSubItem(BarManager1, "<<" & strItem & ">>")
                    ' Str(0) yields " 0" with a leading sign space, so these tags read " 0", "
                    ' 0(Date)" and so on.
                    barsubitem.Tag = Str(0)

                    BarSubIndex.AddItem(barsubitem)

                    '____________________

                    Dim barbtn1 As DevExpress.XtraBars.BarButtonItem
                    ' The format suffix lives in the caption, for example "<<InvoiceDate: DD>>",
                    ' and the click handler passes exactly that caption on.
                    barbtn1 = New BarButtonItem(BarManager1, "<<" & strItem & ": Date>>")
                    barbtn1.Tag = Str(0) & "(Date)"

                    barsubitem.AddItem(barbtn1)
                    AddHandler barbtn1.ItemClick, AddressOf barbtnitem_itemclick


                    barbtn1 = New BarButtonItem(BarManager1, "<<" & strItem & ": DD>>")
                    barbtn1.Tag = Str(0) & "(DD)"

                    barsubitem.AddItem(barbtn1)
                    AddHandler barbtn1.ItemClick, AddressOf barbtnitem_itemclick

                    barbtn1 = New BarButtonItem(BarManager1, "<<" & strItem & ": MM>>")
                    barbtn1.Tag = Str(0) & "(MM)"
                    barsubitem.AddItem(barbtn1)
                    AddHandler barbtn1.ItemClick, AddressOf barbtnitem_itemclick

                    barbtn1 = New BarButtonItem(BarManager1, "<<" & strItem & ": MMM>>")
                    barbtn1.Tag = Str(0) & "(MMM)"

                    barsubitem.AddItem(barbtn1)
                    AddHandler barbtn1.ItemClick, AddressOf barbtnitem_itemclick

                    barbtn1 = New BarButtonItem(BarManager1, "<<" & strItem & ": YYYY>>")
                    barbtn1.Tag = Str(0) & "(YYYY)"

                    barsubitem.AddItem(barbtn1)
                    AddHandler barbtn1.ItemClick, AddressOf barbtnitem_itemclick


                Else
                    Dim barbtn As DevExpress.XtraBars.BarButtonItem
                    ' A non-date field gets one button whose caption <<name>> is passed on as is
                    ' when clicked.
                    barbtn = New BarButtonItem(BarManager1, "<<" & strItem & ">>")

                    AddHandler barbtn.ItemClick, AddressOf barbtnitem_itemclick
                    BarSubIndex.AddItem(barbtn)
                End If

            Next


        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try

    End Sub


    ''' <summary>
    ''' Copies the items out before clearing the links, so the link collection is not changed while
    ''' it is being enumerated. Each item is then unhooked, removed from BarManager1 and disposed,
    ''' so rebuilding the menu does not leave orphaned items behind.
    ''' </summary>
    Private Sub ClearIndexMenuItems(ByVal container As BarSubItem)
        Dim items As New List(Of BarItem)
        For Each lnk As BarItemLink In container.ItemLinks
            items.Add(lnk.Item)
        Next
        container.ItemLinks.Clear()
        For Each itm As BarItem In items
            ' Submenus are emptied recursively first, which also releases the date-format buttons
            ' they hold.
            If TypeOf itm Is BarSubItem Then ClearIndexMenuItems(DirectCast(itm, BarSubItem))
            ' RemoveHandler on an item that was never hooked, such as a submenu, does nothing.
            RemoveHandler itm.ItemClick, AddressOf barbtnitem_itemclick
            BarManager1.Items.Remove(itm)
            itm.Dispose()
        Next
    End Sub

    ''' <summary>
    ''' The whole caption, for example "&lt;&lt;InvoiceDate: MM&gt;&gt;", is handed over, so any
    ''' parsing of the field and format happens in Menuclick_FilefolderFormat.
    ''' </summary>
    Private Sub barbtnitem_itemclick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        Try

            Menuclick_FilefolderFormat(e.Item.Caption)

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns from screen 4 to tab 2 after resetting focused_control.
    ''' </summary>
    Private Sub btnPrev4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrev4.Click
        Try
            focused_control = Nothing

            tcWatchFolder.SelectedTabPageIndex = 2
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Only .xml and .csv files are taken; the check is case-insensitive through Cl_En, and other
    ''' files are ignored silently. Nothing on the form changes unless ReadSampleIndexFile returns
    ''' True. After that the path, the file bytes, the format lookup and the index menu are all
    ''' updated.
    ''' </summary>
    Private Sub btnBrowseIndexFile_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles btnBrowseIndexFile.ButtonClick
        Try

            Dim dlg As New OpenFileDialog()

            ' Set the preferences for the dialog control.
            dlg.Title = "Open File Dialog"
            dlg.InitialDirectory = txtwatchfolderpath.Text.Trim
            ' Both filter entries are identical, and FilterIndex is 1-based, so 2 selects the
            ' second.
            dlg.Filter = "All files (*.*)|*.*|All files (*.*)|*.*"
            dlg.FilterIndex = 2
            dlg.RestoreDirectory = True

            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                If IO.Path.GetExtension(dlg.FileName).ToUpper(Cl_En) = ".XML" OrElse IO.Path.GetExtension(dlg.FileName).ToUpper(Cl_En) = ".CSV" Then

                    If Not ReadSampleIndexFile(dlg.FileName, IO.Path.GetExtension(dlg.FileName).ToUpper(Cl_En), Nothing) Then
                        Exit Sub
                    End If

                    Me.btnBrowseIndexFile.EditValue = dlg.FileName
                    Me.btnBrowseIndexFile.Tag = dlg.FileName

                    ' The whole file is read into SAMPLEINDEXFILE in one call. CInt throws for
                    ' files larger than Integer.MaxValue bytes.
                    Dim fInfo As New System.IO.FileInfo(Me.btnBrowseIndexFile.Text)
                    Dim numBytes As Long = fInfo.Length

                    Dim fStream As New System.IO.FileStream(Me.btnBrowseIndexFile.Text, System.IO.FileMode.Open, System.IO.FileAccess.Read)

                    Dim br As New System.IO.BinaryReader(fStream)

                    SAMPLEINDEXFILE = br.ReadBytes(CInt(numBytes))
                    br.Close()
                    fStream.Close()

                    ' The field selection and the captured path are reset so that no value from a
                    ' previous sample file stays selected.
                    cmbFieldNames.SelectedIndex = -1
                    txtcapturedpath.Text = ""

                    If IO.Path.GetExtension(dlg.FileName).ToUpper(Cl_En) = ".CSV" Then
                        lkpFileformat.EditValue = "CSV"
                    ElseIf IO.Path.GetExtension(dlg.FileName).ToUpper(Cl_En) = ".XML" Then
                        lkpFileformat.EditValue = "XML"
                    End If

                    ' The menu is rebuilt from whatever cmbFieldNames holds now;
                    ' addmenus_BarSubIndex clears it again, which finds nothing left to remove.
                    ClearIndexMenuItems(BarSubIndex)
                    addmenus_BarSubIndex()
                End If

            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

#End Region

#Region "Merge Tables"
    ''' <summary>
    ''' Produces one row per DOCUMENT row, with ARCHIVE_FILE, DOCUMENT_Id and one column per FIELD
    ''' name holding its FIELD_Text, matched through HEADER_Id. For example, D1 with A=1 and B=2
    ''' plus D2 with C=3 gives columns A, B and C, and D2's A and B stay DBNull.
    ''' </summary>
    Private Function mergetables(ByVal ds As DataSet) As DataTable
        Try
            Dim tmpTable As New DataTable
            tmpTable.Columns.Add("ARCHIVE_FILE")
            tmpTable.Columns.Add("DOCUMENT_Id")
            ' Columns are seeded from the first document's fields. An empty DOCUMENT table throws
            ' here, and the function then returns Nothing.
            Dim strDocId As String = ds.Tables("DOCUMENT").Rows(0)("DOCUMENT_Id")
            Dim arrjoinable As New ArrayList
            Dim docrows() As DataRow
            docrows = ds.Tables("FIELD").Select("HEADER_Id='" & strDocId & "'")
            Dim docindex As Integer
            Dim docRow As DataRow
            For docindex = 0 To docrows.Length - 1
                docRow = docrows(docindex)
                If Not (tmpTable.Columns.Contains(docRow("name").ToString)) Then
                    tmpTable.Columns.Add(New DataColumn(docRow("name").ToString))
                End If
            Next

            For Each docmentrow As DataRow In ds.Tables("DOCUMENT").Rows
                Dim tmpRow As DataRow = tmpTable.NewRow
                tmpRow("DOCUMENT_Id") = docmentrow("DOCUMENT_Id").ToString
                tmpRow("ARCHIVE_FILE") = docmentrow("ARCHIVE_FILE").ToString
                For Each drFLD As DataRow In ds.Tables("FIELD").Select("HEADER_Id='" & docmentrow("DOCUMENT_Id").ToString & "'")
                    ' Later documents can still add field names the first document lacked.
                    If Not (tmpTable.Columns.Contains(drFLD("name").ToString)) Then
                        tmpTable.Columns.Add(drFLD("name").ToString)
                    End If
                    ' If one document has two FIELD rows with the same name, the later FIELD_Text
                    ' overwrites the earlier one.
                    tmpRow(drFLD("name").ToString) = drFLD("FIELD_Text").ToString
                Next
                tmpTable.Rows.Add(tmpRow)
            Next
            Return tmpTable

        Catch ex As Exception
            ' Any failure, such as a missing DOCUMENT or FIELD table, is logged and Nothing is
            ' returned, so callers must check for Nothing.
            WriteLogServer(ex.ToString)
            Return Nothing
        End Try

    End Function
#End Region

End Class
