' Imports a set of files or folders chosen on the form into document storage and closes the dialog
' with OK when the import finishes. When the import does not come from a workflow, a profile row
' is built for each selected tree path, and rows without import rights are listed before anything
' is written. The profile titles are then copied into the source rows, and the container and
' destination-folder data are filled in before the shared file importer runs. After the import,
' the checkout path can be set for add-ins or the PDF printer, the recent property list saved, and
' Outlook messages linked to their attachments. Every early exit and the error path close the wait
' dialog, restore the cursor and re-enable some buttons, while the Finally block always clears
' blnImport.
Imports WF = System.Windows.Forms
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid
Imports System.Drawing.Imaging
Imports DevExpress.XtraEditors
Imports Melranex.Melranex_Common
Imports System.IO
Imports DevExpress.XtraEditors.Repository
Imports JalraVex
Imports GalbeRio
Partial Public Class frmAddFileFolder
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Runs the whole import in order: validate, fill dsFile, import, then post-process. Each step
    ''' after validation reads tables that the earlier steps filled, so the steps cannot be
    ''' reordered.
    ''' </summary>
    Private Sub ImportFileClick()
        Dim filepropids, filepropvals As String
        Dim dsError As DataSet
        Dim query As EnumerableRowCollection(Of DataRow)
        Try
            Dim objbfile As New clsFile(Nothing, Nothing)
            ' Set for the whole run and reset in Finally, whether the import succeeds, exits early
            ' or fails.
            blnImport = True
            ' The buttons are disabled so the import cannot be started again while it runs, and
            ' each exit path below turns them back on.
            cmdImport.Enabled = False
            btnAdd.Enabled = False
            cmdCancel.Enabled = False
            ' DVD-1066
            WaitDialogFrm(My.Resources.App_Validate_Data, Nothing)
            WaitCursor()
            ' A workflow import skips building profiles from the tree and goes straight to the
            ' required-field and dataset steps below.
            If blnFromWF = False Then

                ' Keeps the PATH of every selected node in selection order, so index i matches
                ' trvAdd.Selection(i).
                Dim arlSelItmPaths As New ArrayList
                For n As Integer = 0 To trvAdd.Selection.Count - 1
                    arlSelItmPaths.Insert(n, trvAdd.Selection(n).GetValue("PATH").ToString)
                Next

                For i As Integer = 0 To arlSelItmPaths.Count - 1
                    ' Only the focused node takes the file name typed in txtfilename. The other
                    ' selected paths pass an empty title and so keep their source names later.
                    If trvAdd.FocusedNode("PATH") = arlSelItmPaths(i).ToString Then
                        '<<<<---- 10-Mar-2034 DV-3400:Folderwise - Multi selection for adding documents from folder.----
                        If arlSelItmPaths(i).ToString.ToUpper(Cl_En).EndsWith("PDF") Then
                            ' OCR is set to the profile default when the OCR check box holds 1 or
                            ' blnOCRFolder is set, and to _OCRNO otherwise.
                            PropProf.setFiledetailsprofiledata(arlSelItmPaths(i).ToString, txtfilename.Text.Trim, "", lkupSection.EditValue, txtDesc.Text.Trim, "", IIf((chkOCR.EditValue = 1 Or blnOCRFolder), ProfileProperty.ProfileProperty.OCRProf.ProfileDefault, ProfileProperty.ProfileProperty.OCRProf._OCRNO), txtNotes.Text.Trim, cmbIcon.Value, lkupWF.EditValue, "", False, False, True)
                        Else
                            PropProf.setFiledetailsprofiledata(arlSelItmPaths(i).ToString, txtfilename.Text.Trim, "", lkupSection.EditValue, txtDesc.Text.Trim, "", ProfileProperty.ProfileProperty.OCRProf.OtherThanPDF, txtNotes.Text.Trim, cmbIcon.Value, lkupWF.EditValue, "", False, False, True)
                        End If
                        '----->>>>
                    Else
                        If arlSelItmPaths(i).ToString.ToUpper(Cl_En).EndsWith("PDF") Then
                            PropProf.setFiledetailsprofiledata(arlSelItmPaths(i).ToString, "", "", lkupSection.EditValue, txtDesc.Text.Trim, "", IIf((chkOCR.EditValue = 1 Or blnOCRFolder), ProfileProperty.ProfileProperty.OCRProf.ProfileDefault, ProfileProperty.ProfileProperty.OCRProf._OCRNO), txtNotes.Text.Trim, cmbIcon.Value, lkupWF.EditValue, "", False, False, True)
                        Else
                            PropProf.setFiledetailsprofiledata(arlSelItmPaths(i).ToString, "", "", lkupSection.EditValue, txtDesc.Text.Trim, "", ProfileProperty.ProfileProperty.OCRProf.OtherThanPDF, txtNotes.Text.Trim, cmbIcon.Value, lkupWF.EditValue, "", False, False, True)
                        End If
                    End If
                Next
                ' CheckRights_All is called only for filing option 1, before the HASRIGHTS filter
                ' below reads FILEDETAILS.
                If rdgFiling.SelectedIndex = 1 Then
                    PropProf.CheckRights_All()
                End If
                '<< DV-8703 : Batch process file BulK import issue.
                query = (From n In PropProf.dsFl_Prof.Tables("FILEDETAILS") Select n Where n.Item("HASRIGHTS") = False)
                If query.Count > 0 Then
                    ' Fills dsError with a table whose first two columns receive the document ID
                    ' and the message for each row that lacks rights.
                    NotDoneFileFolderTable(dsError)
                    For Each dr As DataRow In query
                        Dim drError As DataRow = dsError.Tables(0).NewRow
                        drError(0) = dr("DOCID").ToString()
                        ' The dynamic sub-path is added only when it is present. For example,
                        ' FOLDERNAMEPATH "Root\Legal" with DYNPATH "Contracts" gives
                        ' "...at-'Root\Legal\Contracts'".
                        If dr("DYNPATH") IsNot DBNull.Value AndAlso dr("DYNPATH") <> "" Then
                            drError(1) = "You do not have sufficient privileges to import at-'" & dr("FOLDERNAMEPATH").ToString & "\" & dr("DYNPATH").ToString & "'"
                        Else
                            drError(1) = "You do not have sufficient privileges to import at-'" & dr("FOLDERNAMEPATH")
                        End If

                        dsError.Tables(0).Rows.Add(drError)
                    Next
                    ' The refused files are shown in a modal, top-most list, and the import stops
                    ' without writing anything.
                    Dim frm As WF.Form = New frmErrorFileList(dsError.Tables(0), True)
                    frm.TopMost = True
                    frm.ShowDialog()
                    ' DV-9830: Unable to import batch process files and profile folder kept disappeared
                    cmdImport.Enabled = False
                    btnAdd.Enabled = True
                    cmdCancel.Enabled = True
                    WaitDialogFormClose(False)
                    DefaultCursorSB()
                    Exit Sub
                    ' DV-9830: End
                End If
                '>> DV-8703: End

                'If Profile left some item,code review
                If rdgFiling.SelectedIndex = 1 AndAlso dsTree.Tables(0).Rows.Count <> PropProf.dsFl_Prof.Tables("FILEDETAILS").Rows.Count Then
                    ' With filing option 1, each source row in dsTree needs a matching FILEDETAILS
                    ' row, so any difference in count stops the import here.
                    XtraMessageBox.Show(Message("A456"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    WaitDialogFormClose(False)
                    DefaultCursorSB()
                    cmdImport.Enabled = True
                    btnAdd.Enabled = True
                    cmdCancel.Enabled = True
                    Exit Sub
                End If
            End If
            ' When blnAddinsProfile is set, the required-field check and the rebuild of dsFile are
            ' both skipped, and dsFile is used as it already is.
            If blnAddinsProfile = False Then
                If blnFromWF = False Then
                    ' A True result means the check failed, so the import stops with message A73
                    ' and the buttons are re-enabled.
                    Dim blnDefault As Boolean = RequiredFldCheck()
                    If blnDefault = True Then
                        XtraMessageBox.Show(Message("A73"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        cmdImport.Enabled = True
                        btnAdd.Enabled = True
                        cmdCancel.Enabled = True
                        WaitDialogFormClose(False)
                        DefaultCursorSB()
                        Exit Sub
                    End If
                End If
                ' dsFile is replaced with a fresh schema before FillProperty. FillContainer and
                ' the destination-folder query below write into this same dataset.
                dsFile = Schema_dataset(objDB)
                FillProperty()
            End If
            ' Both previews are released before the files are imported.
            ValvoTix1.ReleaseGDPImage()
            DvPDFViewer1.CloseDoc()

            ' DV-2928 99D-Filename-Location issue
            ' DV-2982 Document "Title" is not getting updated while adding doc from same folder itself
            ' DEV2012 - DV-4208 --Document drive name is not correct when system name has space.
            For Each ro As DataRow In dsTree.Tables("SOURCE").Rows

                ' Source rows are matched to profile rows by DOCID (the source path). A non-empty profile title
                ' replaces NAME, and an empty one keeps the source name.
                Dim rotempFltr = (From n In PropProf.dsFl_Prof.Tables("FILEDETAILS") Where n.Item("DOCID") = ro("PATH"))
                Dim rotemp = (From N In rotempFltr Select N)
                If rotemp.Count > 0 Then
                    Dim _file_title As String = rotemp(0)("NAME")
                    If _file_title <> "" Then
                        ro("NAME") = _file_title
                    End If
                End If
            Next
            ' Fills the CONTAINER table. Its DESTINATIONFILEPATH values drive the folder lookup
            ' and the Outlook relation matching below.
            FillContainer()
            ' DEV2012 - DV-4208 --Document drive name is not correct when system name has space.
            Dim vals As IEnumerable(Of Object) = (From i In dsFile.Tables("CONTAINER") Select i("DESTINATIONFILEPATH")).Distinct()
            Dim destinations As String = ""
            For Each filePath As String In vals
                ' The last path segment is used as the folder ID. For example, "C:\Store\F000123"
                ' becomes "F000123".
                If filePath.Contains("\") Then
                    filePath = System.IO.Path.GetFileName(filePath)
                End If

                If destinations = "" Then
                    ' Each ID is quoted with its single quotes doubled, and a comma follows. Two
                    ' IDs give "'F1','F2'," before the trailing comma is removed.
                    destinations = "'" & filePath.Replace("'", "''") & "',"
                Else
                    destinations = destinations & "'" & filePath.Replace("'", "''") & "',"
                End If
            Next
            If destinations.EndsWith(",") Then
                destinations = destinations.Substring(0, destinations.Length - 1)
            End If
            ' With no destinations the query is skipped, so no DESTINATIONFOLDER table is added to
            ' dsFile.
            If destinations <> "" Then
                ' Loads the security, audit and profile settings of each destination folder into
                ' the DESTINATIONFOLDER table for the importer to use.
                objDB.cmdDataset("SELECT FOLDERID,SECURITYID,AUDITID,PROFILEID,AUDITINHERIT FROM FOLDERSTRUCTURE WHERE FOLDERID IN (" & destinations & ")", dsFile, "DESTINATIONFOLDER")
            End If
            ' The wait dialog is closed before the import runs.
            WaitDialogFormClose(False)
            DefaultCursorSB()

            filepropvals = ""
            filepropids = ""
            Dim strProfId As String = ""
            ' Property IDs and values are taken only from the first SOURCE row. An empty SOURCE
            ' table throws here, and the Catch block handles it.
            PropProf.GetFilePropIdPropval(dsTree.Tables("SOURCE").Rows(0).Item("PATH").ToString(), filepropids, filepropvals, strProfId)
            ' Lets the form repaint after the dialog closes and before the long Import call.
            System.Windows.Forms.Application.DoEvents()
            ' Cleared first, so a failed Import leaves it empty, because the line that sets it is
            ' never reached.
            LastImportFileID = ""
            clsFile.Import()
            ' For add-ins and the PDF printer, element 1 receives the newest file ID and, with
            ' filing option 1, element 0 receives a local checkout path.
            If (impFrom = ImportFrom.Addins Or impFrom = ImportFrom.PDFPrinter) Then
                strfileIdPath(1) = clsFile.strMaxFileID
                If rdgFiling.SelectedIndex = 1 Then
                    Dim filePath As String = SetChekoutPath(objUserDefaults.GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.FILEPATH, Nothing))
                    ' GetPath returns two parts joined by ">". Element 0 supplies the drive folder
                    ' and element 1 the file, so a result with no ">" throws on tmparr(1).
                    Dim tmparr() As String = GetPath(clsFile.strMaxFileID, "N").Split(">")
                    tmparr(1) = RemovePeriodFromFolderName(tmparr(1))
                    Dim newPath As String = tmparr(1).ToString
                    Dim drive As String = System.IO.Path.GetDirectoryName(tmparr(0))
                    If drive.Contains("\") Then
                        drive = System.IO.Path.GetFileName(drive)
                    End If
                    ' For example, tmparr(0) "X\Drive\Item" gives the directory "X\Drive" and then
                    ' "Drive". With tmparr(1) "A\B\Doc" the result is "Drive\Doc", and it is
                    ' appended to the user's FILEPATH setting after its periods are removed.
                    newPath = drive & "\" & System.IO.Path.GetFileName(tmparr(1))
                    strfileIdPath(0) = filePath & RemovePeriodFromFolderName(newPath)
                End If
            End If
            ' Holds the ID that Import produced, and callers of the form can read it after a
            ' successful close.
            LastImportFileID = clsFile.strMaxFileID
            ' Condition for single core client
            If blnEnterpriseEdition Then
                ' Only the Enterprise edition saves the recent-property rows: one row per
                ' property, each tagged with the profile ID.
                Dim TempTable As New DataTable()
                Dim arrColumn(3) As DataColumn
                arrColumn(0) = New DataColumn("PROPERTYID", System.Type.GetType("System.String"))
                arrColumn(1) = New DataColumn("PROPERTYVALUE", System.Type.GetType("System.String"))
                arrColumn(2) = New DataColumn("PROFILEID", System.Type.GetType("System.String"))
                TempTable.Columns.AddRange(arrColumn)
                ' Pairs are matched by index, so IDs "P1,P2" with values "A♠B" give two rows.
                ' There must be at least as many values as IDs, or the index throws.
                Dim arrfilepropids() As String = filepropids.Split(",")
                Dim arrfilepropvalues() As String = filepropvals.Split("♠")
                For i As Integer = 0 To arrfilepropids.Length - 1
                    Dim dr As DataRow = TempTable.NewRow
                    dr("PROPERTYID") = arrfilepropids(i).ToString
                    dr("PROPERTYVALUE") = arrfilepropvalues(i).ToString
                    dr("PROFILEID") = strProfId
                    TempTable.Rows.Add(dr)
                    TempTable.AcceptChanges()
                Next
                PropProf.SaveToRecentList(TempTable)

            End If

            ' Uses And rather than AndAlso, so the user setting is read even when the import is
            ' not from Outlook.
            If impFrom = ImportFrom.Outlook And CBool(objUserDefaults.GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Msgattachmentasrelation, Nothing)) Then
                Dim _table As New DataTable
                _table.Columns.Add("FROMNAME")
                _table.Columns.Add("FROMEMAIL")
                _table.Columns.Add("TO")
                _table.Columns.Add("CC")
                _table.Columns.Add("SUBJECT")
                _table.Columns.Add("DATE")
                _table.Columns.Add("RELATION")
                ' Each relation group k is handled on its own: the row marked "k*" is the message,
                ' and the rows marked "k" are its attachments.
                For k As Integer = 0 To dt.Rows.Count - 1
                    _table.Rows.Clear()
                    ' With k = 2 this matches RELATION "2" and "2*". Any other mark is left out of
                    ' the group.
                    Dim query1 As DataRow() = dt.[Select]("RELATION = '" & CStr(k) & "' OR RELATION ='" & CStr(k) & "*' ")
                    If query1.Count > 0 Then
                        Dim StrSelectedRelationMSGID As String = ""
                        Dim strSelectedRelationAttachIDs As String = ""
                        For j As Integer = 0 To query1.Count - 1
                            ' Only a .msg row whose relation has the star counts as the message. A
                            ' .msg without the star is gathered as an attachment.
                            If query1(j)("FILENAME").ToString().ToLower.EndsWith(".msg") = True And query1(j)("RELATION").ToString().Contains("*") Then
                                ' Filing option 0 matches the destination as PATH and FILENAME
                                ' joined with no separator, in folder strFolderHeader. Option 1
                                ' joins them with a backslash and takes the folder from the last
                                ' segment of the destination path.
                                If rdgFiling.SelectedIndex = 0 Then
                                    Dim queryNew As EnumerableRowCollection(Of DataRow) = (From i In dsFile.Tables("CONTAINER") Where i.Item("DESTINATIONFILEPATH") = query1(j)("PATH").ToString() & "" & query1(j)("FILENAME").ToString() Select i)
                                    If queryNew.Count > 0 Then
                                        Dim strtitle As String = queryNew(0)("FILENAME").ToString()
                                        ' A scalar of "-1" means no file was found, and the check
                                        ' before linking rejects it.
                                        StrSelectedRelationMSGID = objDB.cmdExecuteScalar("SELECT FILEID FROM CONTAINER WHERE FILENAME='" & strtitle.Replace("'", "''") & "' AND FOLDERID='" & strFolderHeader.Replace("'", "''") & "'  AND FILEDELETEFLAG = 'N'", False)

                                    End If
                                Else
                                    Dim queryNew As EnumerableRowCollection(Of DataRow) = (From i In dsFile.Tables("CONTAINER") Where i.Item("DESTINATIONFILEPATH") = query1(j)("PATH").ToString() & "\" & query1(j)("FILENAME").ToString() Select i)
                                    If queryNew.Count > 0 Then
                                        Dim strtitle As String = queryNew(0)("FILENAME").ToString()
                                        Dim strfolderId As String = System.IO.Path.GetFileName(queryNew(0)("DESTINATIONFILEPATH").ToString())
                                        StrSelectedRelationMSGID = objDB.cmdExecuteScalar("SELECT FILEID FROM CONTAINER WHERE FILENAME='" & strtitle.Replace("'", "''") & "' AND FOLDERID='" & strfolderId.Replace("'", "''") & "'  AND FILEDELETEFLAG = 'N'", False)

                                    End If
                                End If
                            Else
                                Dim StrSingleAttchID As String = ""
                                If rdgFiling.SelectedIndex = 0 Then
                                    Dim queryNew As EnumerableRowCollection(Of DataRow) = (From i In dsFile.Tables("CONTAINER") Where i.Item("DESTINATIONFILEPATH") = query1(j)("PATH").ToString() & "" & query1(j)("FILENAME").ToString() Select i)
                                    If queryNew.Count > 0 Then
                                        Dim strtitle As String = queryNew(0)("FILENAME").ToString()
                                        StrSingleAttchID = objDB.cmdExecuteScalar("SELECT FILEID FROM CONTAINER WHERE FILENAME='" & strtitle.Replace("'", "''") & "' AND FOLDERID='" & strFolderHeader.Replace("'", "''") & "'  AND FILEDELETEFLAG = 'N'", False)
                                        ' Found attachment IDs are joined with commas, for example
                                        ' "101,102", and "-1" results are dropped.
                                        If StrSingleAttchID <> "-1" Then
                                            If strSelectedRelationAttachIDs = "" Then
                                                strSelectedRelationAttachIDs = StrSingleAttchID
                                            Else
                                                strSelectedRelationAttachIDs = strSelectedRelationAttachIDs & "," & StrSingleAttchID
                                            End If
                                        End If
                                    End If
                                Else
                                    Dim queryNew As EnumerableRowCollection(Of DataRow) = (From i In dsFile.Tables("CONTAINER") Where i.Item("DESTINATIONFILEPATH") = query1(j)("PATH").ToString() & "\" & query1(j)("FILENAME").ToString() Select i)
                                    If queryNew.Count > 0 Then
                                        Dim strtitle As String = queryNew(0)("FILENAME").ToString()
                                        Dim strfolderId As String = System.IO.Path.GetFileName(queryNew(0)("DESTINATIONFILEPATH").ToString())
                                        StrSingleAttchID = objDB.cmdExecuteScalar("SELECT FILEID FROM CONTAINER WHERE FILENAME='" & strtitle.Replace("'", "''") & "' AND FOLDERID='" & strfolderId.Replace("'", "''") & "'  AND FILEDELETEFLAG = 'N'", False)
                                        If StrSingleAttchID <> "-1" Then
                                            If strSelectedRelationAttachIDs = "" Then
                                                strSelectedRelationAttachIDs = StrSingleAttchID
                                            Else
                                                strSelectedRelationAttachIDs = strSelectedRelationAttachIDs & "," & StrSingleAttchID
                                            End If
                                        End If
                                    End If
                                End If


                            End If
                        Next
                        ' A link is created only when both the message and at least one attachment
                        ' were found. If a group holds several starred messages, the last one
                        ' found is used.
                        If StrSelectedRelationMSGID <> "" And StrSelectedRelationMSGID <> "-1" And strSelectedRelationAttachIDs <> "" Then
                            Dim parameter As New ArrayList()
                            Dim Paramvalues As New ArrayList()
                            Dim ParamType As New ArrayList()
                            Dim ParamSize As New ArrayList()
                            parameter.Add("SOURCE_ID")
                            parameter.Add("DESTINATIONID")
                            ParamType.Add(SqlDbType.VarChar)
                            ParamType.Add(SqlDbType.VarChar)
                            ParamSize.Add(StrSelectedRelationMSGID.Length)
                            ParamSize.Add(strSelectedRelationAttachIDs.Length)
                            Paramvalues.Add(StrSelectedRelationMSGID)
                            Paramvalues.Add(strSelectedRelationAttachIDs)
                            ' Links the message ID, as SOURCE_ID, to the comma-separated
                            ' attachment IDs, as DESTINATIONID.
                            objDB.storeProcedureNonQuery("NEWRELATION", parameter, Paramvalues)
                        End If

                    End If

                Next

            End If
            If rdgFiling.SelectedIndex = 1 Then
                ' Stores the profile used, so filing option 1 can start from it next time.
                objUserDefaults.SetTagCodeValue(120, PropProf.ProfileId.ToString())
            End If
            ' The dataset is emptied before the form closes, so the next import starts from a
            ' fresh schema.
            dsFile.Tables.Clear()
            ' The OK result is set before Close, so the caller can tell that the import finished.
            DialogResult = System.Windows.Forms.DialogResult.OK
            Close()
            System.Windows.Forms.Application.DoEvents()
        Catch ex As Exception
            ' Errors are logged, and the full detail is shown only when show_error is set. Close
            ' is never reached on this path, so the dialog stays open.
            WaitDialogFormClose(False)
            DefaultCursorSB()
            cmdImport.Enabled = True
            btnAdd.Enabled = True
            cmdCancel.Enabled = True
            WriteLog(ex.ToString())
            If show_error Then
                MsgBox(ex.ToString)
            Else
                XtraMessageBox.Show(ex.Message, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If


        Finally
            ' Runs on every path, including the early Exit Sub returns and errors.
            blnImport = False
        End Try

    End Sub

End Class
