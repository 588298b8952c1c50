' Gathers files from a chosen folder tree into the form's SOURCE table for import. It keeps the
' Remove and Import buttons in line with the tree and the profile choice, and passes add-in
' profile rules into the import handler. AddFileFolder walks down through subfolders and calls
' AddFiles on each one; AddFiles adds file rows, or a folder row when a folder has no files,
' through addRecord. btnAdd_Click then focuses the first tree node, stores its file-details
' profile and refreshes the lookups. Every method catches its exceptions, logs them and shows a
' message box only when show_error is set.
Imports System.IO
Imports System.ComponentModel
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports System.Data.DataTableExtensions
''' <summary>
''' class frmAddFileFolder
''' contains the functions to check the buttons' status and the functions to add the FilePaths into datasets.
''' </summary>
''' <remarks></remarks>
Partial Public Class frmAddFileFolder
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Global variables"
    'Added on 27 Jan 2007 to enable the dropdown if the folder profile is OCR
#End Region

#Region "Folder/Files to be imported"
    ''' <summary>
    ''' When blnFlg is True, Remove is enabled only if the tree has nodes; when False, Remove is
    ''' disabled. With filing option 0, Import follows blnFlg. With any other option, Import depends
    ''' only on whether a profile is selected, whatever blnFlg is.
    ''' </summary>
    Private Sub SetButtons(ByVal blnFlg As Boolean)
        Try
            If blnFlg = True Then
                If trvAdd.Nodes.Count > 0 Then
                    btnRemove.Enabled = True
                Else
                    btnRemove.Enabled = False
                End If
            Else
                btnRemove.Enabled = blnFlg
            End If

            If rdgFiling.SelectedIndex = 0 Then
                cmdImport.Enabled = blnFlg
            ElseIf PropProf.lkpProfile.EditValue Is Nothing Then
                cmdImport.Enabled = False
            Else
                cmdImport.Enabled = True
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Adds files only from the subfolders of strFolderPath, never from strFolderPath itself, so
    ''' the caller must add the root's files. Each subfolder is walked before its own files are
    ''' added, so deeper files are added first. An exception in one subfolder ends the loop for the
    ''' siblings that remain.
    ''' </summary>
    Private Sub AddFileFolder(ByVal strFolderPath As String)

        Dim strTemp() As String
        Try

            ' A folder whose name equals the Windows_SVI resource is not walked, and neither are
            ' any of its subfolders.
            If System.IO.Path.GetFileName(strFolderPath) <> My.Resources.Windows_SVI Then
                strTemp = Directory.GetDirectories(strFolderPath)
                For intj As Integer = 0 To strTemp.Length - 1
                    AddFileFolder(strTemp(intj))
                    AddFiles(strTemp(intj).ToString)
                Next
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Reads only the direct files of StrFolder. If the folder has no files, the folder itself is
    ''' added as a "folder" row, so empty folders still appear. Rows.Find relies on the path being
    ''' the SOURCE table's key.
    ''' </summary>
    Public Sub AddFiles(ByVal StrFolder As String)
        Dim strTemp() As String
        Try
            strTemp = Directory.GetFiles(StrFolder)
            If strTemp.Count = 0 Then
                If dsTree.Tables("SOURCE").Rows.Find(StrFolder) Is Nothing Then
                    addRecord(StrFolder, "folder", Nothing)
                End If
            End If
            For i As Integer = 0 To strTemp.Length - 1
                If File.Exists(strTemp(i)) Then
                    ' Shortcut (.lnk) files are skipped; the extension is upper-cased with the
                    ' Cl_En culture, so the case of the extension does not matter.
                    If System.IO.Path.GetExtension(strTemp(i)).ToUpper(Cl_En) <> ".LNK" Then
                        ' A path that is already in SOURCE is skipped, so adding the same folder
                        ' twice adds no duplicate rows.
                        If dsTree.Tables("SOURCE").Rows.Find(strTemp(i)) Is Nothing Then
                            ' These are exact equality tests, so a file is left out only when its
                            ' attributes match one of the three combinations exactly. For example,
                            ' a file that is only Hidden, or Hidden plus Archive, is still added.
                            If Not (GetAttr(strTemp(i)) = (FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.Directory)) And _
                                Not (GetAttr(strTemp(i)) = (FileAttribute.System Or FileAttribute.Hidden Or FileAttribute.Directory)) And _
                                Not (GetAttr(strTemp(i)) = (FileAttribute.Hidden Or FileAttribute.Directory)) Then
                                ' The path goes both into arrFileFolder and into the SOURCE table.
                                arrFileFolder.Add(strTemp(i))
                                addRecord(strTemp(i).ToString, "file", Nothing)
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
#End Region

#Region "Addding the file/folder to the list"

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Try
            ' Clearing FocusedNode before assigning node 0 makes that assignment a real change,
            ' even if node 0 already had the focus.
            If trvAdd.Nodes.Count >= 1 Then
                trvAdd.FocusedNode = Nothing
                trvAdd.FocusedNode = trvAdd.Nodes(0)
                trvAdd.Selection.Clear()
                trvAdd.Selection.Add(trvAdd.Nodes(0))
            End If
            If Not trvAdd.FocusedNode Is Nothing Then
                ' The test has no dot, so any path ending in "PDF" counts. Such files get OCR mode
                ' All when the OCR box equals 1 or blnOCRFolder is set, and OnlyDocSearch
                ' otherwise. All other files get mode none.
                If trvAdd.FocusedNode("PATH").ToString.ToUpper(Cl_En).EndsWith("PDF") Then
                    PropProf.setFiledetailsprofiledata(trvAdd.FocusedNode("PATH").ToString, "", "", lkupSection.EditValue, txtDesc.Text.Trim(), "", _
                                 IIf(chkOCR.EditValue = 1 Or blnOCRFolder = True, ProfileProperty.ProfileProperty.OCRProf.All, ProfileProperty.ProfileProperty.OCRProf.OnlyDocSearch), txtNotes.Text.Trim, cmbIcon.Value, _
                                 lkupWF.EditValue, "", False, False, True)
                Else
                    PropProf.setFiledetailsprofiledata(trvAdd.FocusedNode("PATH").ToString, "", "", lkupSection.EditValue, txtDesc.Text.Trim(), "", _
                                  ProfileProperty.ProfileProperty.OCRProf.none, txtNotes.Text.Trim, cmbIcon.Value, _
                                  lkupWF.EditValue, "", False, False, True)
                End If

                ' Import stays disabled while any FILEDETAILS row has HASRIGHTS set to False.
                If (From n In PropProf.dsFl_Prof.Tables("FILEDETAILS") Select n Where n.Item("HASRIGHTS") = False).Count > 0 Then
                    cmdImport.Enabled = False
                Else
                    cmdImport.Enabled = True
                End If

            End If
            ' The flag is set here and never reset in this method.
            blnDoNotFireProfileChng = True
            If rdgFiling.SelectedIndex = 0 Then
                PropProf.GetLookupData(strFolderHeader, False, False)
            Else
                ' Passes the part after the last backslash; for example, "12\34\56" gives "56".
                ' With no backslash, LastIndexOf returns -1 and the whole string is passed.
                PropProf.getProfilebased_filling("-1", False, strFullParentIDPath.ToString().Substring((strFullParentIDPath.ToString.LastIndexOf("\") + 1)))
                If PropProf.lkpProfile.EditValue = Nothing Then
                    ''In property grid of dvapp files metadata, adding, changing profile to doc type(no profile)
                    ''did not clear text-box values if document was present.
                    PropProf.clear_PropGrid()
                End If
            End If
            FillListFileFolder(True)
            If trvAdd.Nodes.Count >= 1 Then
                ' Reads the stored profile for the focused path back into the workflow lookup and
                ' the icon combo.
                PropProf.getFileDetailsprofiledata(trvAdd.FocusedNode("PATH").ToString)
                lkupWF.EditValue = PropProf.WFID
                cmbIcon.Value = CInt(PropProf.FlagID)
            End If
            If trvAdd.Nodes.Count >= 1 Then
                trvAdd.FocusedNode = Nothing
                trvAdd.FocusedNode = trvAdd.Nodes(0)
                btnRemove.Enabled = True
            Else
                ' With an empty tree there is nothing to import, so Import is disabled.
                cmdImport.Enabled = False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
#End Region

#Region "Addins Imports"
    ''' <summary>
    ''' Replaces dsFile with a fresh schema dataset. Each rule row's first three columns are copied
    ''' as PROFILEID, PROPERTYID and PROPERTYVALUE into FILEPROFILE. It then sets blnAddinsProfile
    ''' and runs the import handler directly. The Int16 counter overflows if there are more than
    ''' 32767 rows.
    ''' </summary>
    Public Sub addin_Import(ByRef ruleProfile As DataSet)
        'Added for 11.21
        Try
            Dim dr As DataRow
            Dim txt As Object
            dsFile = ModDataset.Schema_dataset(objDB)
            For i As Int16 = 0 To ruleProfile.Tables(0).Rows.Count - 1
                dr = dsFile.Tables("FILEPROFILE").NewRow
                dr(dsFile.Tables("FILEPROFILE").Columns("PROFILEID")) = ruleProfile.Tables(0).Rows(i).Item(0)
                dr(dsFile.Tables("FILEPROFILE").Columns("PROPERTYID")) = ruleProfile.Tables(0).Rows(i).Item(1)
                dr(dsFile.Tables("FILEPROFILE").Columns("PROPERTYVALUE")) = ruleProfile.Tables(0).Rows(i).Item(2)
                dsFile.Tables("FILEPROFILE").Rows.Add(dr)
            Next
            blnAddinsProfile = True
            cmdImport_Click(txt, Nothing)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
#End Region

#Region "CheckRights"
    ''' <summary>
    ''' Returns whether the NEWFILE right is held on strFolderHeader. After an exception, the
    ''' function falls through and returns the Boolean default, False.
    ''' </summary>
    Private Function CheckRights() As Boolean
        Try
            If FileFolderRight(strFolderHeader, MainModule.RIGHT.NEWFILE, Nothing) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function
#End Region

#Region "Not imported files/folders"
    ''' <summary>
    ''' Shared, so it needs no form instance. It replaces the caller's DataSet reference with a new
    ''' DataSet that holds one table of two string columns, NAME and DESCRIPTION, whose captions
    ''' come from the resources.
    ''' </summary>
    Public Shared Sub NotDoneFileFolderTable(ByRef dsNotDoneFileFolders As DataSet)
        Dim dtNotDone As New DataTable
        Dim dcColumns(1) As DataColumn
        Try
            dcColumns(0) = New DataColumn("NAME", System.Type.GetType("System.String"))
            dcColumns(1) = New DataColumn("DESCRIPTION", System.Type.GetType("System.String"))
            dcColumns(0).Caption = My.Resources.clsGrid_Cap_FName
            dcColumns(1).Caption = My.Resources.clsGrid_Cap_FDesc
            dtNotDone.Columns.AddRange(dcColumns)
            dsNotDoneFileFolders = New DataSet
            dsNotDoneFileFolders.Tables.Add(dtNotDone)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
#End Region

End Class
