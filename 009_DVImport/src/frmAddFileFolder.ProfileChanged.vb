' Reacts to a profile being picked in the property panel of the add-files form, and holds a few
' small handlers. When filing mode 1 is selected, it first checks the profile's BASLOC mapping for
' a usable filing location, and it clears the profile if none exists. It then refreshes workflow
' and lock state and recomputes the mapped name, description and notes for the focused or selected
' tree nodes. Renames are pushed into the tree nodes and into the NAME and DIR columns of the
' SOURCE table in dsTree. Finally it sets the path button from the BASLOC mapping; the other
' handlers track section and delete-after-import choices, clean up on cancel, and read a grid's
' view info by reflection.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Columns
Imports dcs = JalraVex
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Grid
Imports System.IO
Imports GalbeRio
Imports DevExpress.Utils

Partial Public Class frmAddFileFolder
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Shared form state carries the outcome: strProfID takes the new profile id, blnprofchngd is
    ''' set at the end of a run that neither exits early nor throws, and blnNameUpdated is true only
    ''' while a folder rename is applied, because Finally resets it.
    ''' </summary>
    Private Sub PropProf_ProfileChanged(value As Object) Handles PropProf.ProfileChanged
        Try

            If Not value Is Nothing Then
                strProfID = value.ToString
                ' The location check runs only in filing mode index 1 and only for a non-empty
                ' profile id.
                If rdgFiling.SelectedIndex = 1 And Not value.ToString = "" Then
                    Dim dRows = PropProf.dtProfPropMap.Select("MAPPEDTO='BASLOC'")
                    If dRows.Count > 0 Then
                        ' A GetPath result containing "FALSE" marks an unresolved location, and
                        ' FORMATNAME is then tried as a path. If neither resolves, the profile,
                        ' its lookup and its grid are cleared and import is disabled. The early
                        ' Exit Sub skips everything else, including setting blnprofchngd.
                        If GetPath(IO.Path.GetFileName(dRows(0)("FORMAT").ToString), "N").Contains("FALSE") Then
                            If Not IsFileFolderExistByPath(dRows(0)("FORMATNAME").ToString) Then
                                Dim strmessage As String = "Could not find a valid filing location for the selected profile."
                                XtraMessageBox.Show(strmessage, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                PropProf.ProfileId = ""
                                PropProf.lkpProfile.EditValue = Nothing
                                PropProf.clear_PropGrid()
                                cmdImport.Enabled = False
                                Exit Sub

                            End If

                        End If
                    End If
                End If

                ' First-load branch: tree rows exist but no FILEDETAILS rows have been built yet
                ' in mode 1, so profile properties are added, and details are loaded for the
                ' focused node's PATH. When Nodes.Count is at least 1, FocusedNode is expected to
                ' be set.
                If dsTree.Tables(0).Rows.Count > 0 And PropProf.dsFl_Prof.Tables("FILEDETAILS").Rows.Count = 0 And rdgFiling.SelectedIndex = 1 Then
                    AddProfPro(False)
                    FillWF()
                    SETLOCKED_FILENAMEDESCNOTE()
                    If trvAdd.Nodes.Count >= 1 And PropProf.ProfileId <> "" Then
                        PropProf.getFileDetailsprofiledata(trvAdd.FocusedNode.GetValue("PATH").ToString)

                        ' Workflow and flag editors take the values loaded for that node.
                        lkupWF.EditValue = PropProf.WFID
                        cmbIcon.Value = CInt(PropProf.FlagID)

                    End If
                Else
                    FillWF()
                    SETLOCKED_FILENAMEDESCNOTE()
                    If Not Me.trvAdd.FocusedNode Is Nothing Then

                        ' When blnDoNotFireProfileChng is true, this whole recompute is skipped
                        ' and the flag is cleared in the Else below, so it suppresses exactly one
                        ' pass.
                        If blnDoNotFireProfileChng = False Then

                            Dim newname As String = ""
                            ' Folder entries ("EF", "F") get an empty extension. Other entries
                            ' pass their path's extension, e.g. PATH "C:\in\scan.pdf" gives
                            ' ".pdf".
                            If trvAdd.FocusedNode("FILEFOLDER") = "EF" Or trvAdd.FocusedNode("FILEFOLDER") = "F" Then
                                newname = PropProf.SetMappedFileName(trvAdd.FocusedNode.GetValue("PATH").ToString, "", trvAdd.FocusedNode.GetValue("NAME").ToString, Nothing)
                            Else
                                newname = PropProf.SetMappedFileName(trvAdd.FocusedNode.GetValue("PATH").ToString, System.IO.Path.GetExtension(trvAdd.FocusedNode.GetValue("PATH").ToString), trvAdd.FocusedNode.GetValue("NAME").ToString, Nothing)
                            End If
                            ' oldn keeps the pre-mapping name because the DIR rewrites below
                            ' search for it.
                            Dim oldn As String
                            oldn = txtfilename.Text
                            ' Renaming happens only when mapping produced a non-empty name that
                            ' differs from the trimmed current text.
                            If newname <> "" And newname <> txtfilename.Text.Trim Then
                                txtfilename.Text = newname

                                If trvAdd.FocusedNode("FILEFOLDER") = "F" Then

                                    Dim newpath As String
                                    newpath = String.Empty

                                    blnNameUpdated = True
                                    trvAdd.FocusedNode.SetValue("NAME", newname)
                                    Dim srcfileFolder As DataRow = dsTree.Tables("SOURCE").Rows.Find(trvAdd.FocusedNode.GetValue("PATH"))


                                    If Not srcfileFolder Is Nothing Then

                                        Dim ind As Integer = dsTree.Tables("SOURCE").Rows.IndexOf(srcfileFolder)
                                        Dim oldpath As String = trvAdd.FocusedNode.GetValue("DIR").ToString
                                        ' Only the last occurrence of the old name is replaced,
                                        ' e.g. DIR "Root\Old" with oldn "Old" and newname "New"
                                        ' becomes "Root\New".
                                        trvAdd.FocusedNode.SetValue("DIR", ReplaceLastOccurrence(trvAdd.FocusedNode.GetValue("DIR").ToString, oldn, newname))
                                        RenameNode(Me.trvAdd.FocusedNode, oldn, newname)

                                        ' Every SOURCE row whose DIR equals the old path or lies
                                        ' beneath it is re-rooted, e.g. "Root\Old\Sub" becomes
                                        ' "Root\New\Sub". The added "\" keeps a sibling such as
                                        ' "Root\Older" from matching.
                                        For K = 0 To dsTree.Tables("SOURCE").Rows.Count - 1
                                            If dsTree.Tables("SOURCE").Rows(K)("DIR").ToString = oldpath OrElse dsTree.Tables("SOURCE").Rows(K)("DIR").ToString.StartsWith(oldpath & "\") Then
                                                dsTree.Tables("SOURCE").Rows(K).Item("DIR") = ReplaceFirstOccurrence(dsTree.Tables("SOURCE").Rows(K).Item("DIR"), oldpath, Me.trvAdd.FocusedNode.Item("DIR"))
                                            End If
                                        Next
                                    End If

                                ElseIf trvAdd.FocusedNode("FILEFOLDER") = "EF" Then
                                    'rename the folder name only
                                    Dim srcfile As DataRow = dsTree.Tables("SOURCE").Rows.Find(trvAdd.FocusedNode.GetValue("PATH"))
                                    ' For "EF" only this row's NAME and DIR change; no descendant
                                    ' rows are rewritten.
                                    srcfile.Item("NAME") = newname

                                    Dim strNewPath = ReplaceLastOccurrence(srcfile.Item("DIR").ToString, oldn, newname)
                                    srcfile.Item("DIR") = strNewPath
                                    trvAdd.FocusedNode.SetValue("DIR", strNewPath)
                                Else 'file
                                    ' Plain files change only NAME in SOURCE, since no path
                                    ' segment depends on them.
                                    Dim srcfile As DataRow = dsTree.Tables("SOURCE").Rows.Find(trvAdd.FocusedNode.GetValue("PATH"))
                                    srcfile.Item("NAME") = newname
                                End If

                            End If
                            ' Description and notes are recomputed only when the profile maps
                            ' FLDESC or FLNOTE respectively.
                            If PropProf.dtProfPropMap.Select("MAPPEDTO='FLDESC'").Length > 0 Then
                                txtDesc.Text = PropProf.SetMappedFileDesc(trvAdd.FocusedNode.GetValue("PATH").ToString, "", Nothing)
                            End If
                            If PropProf.dtProfPropMap.Select("MAPPEDTO='FLNOTE'").Length > 0 Then
                                txtNotes.Text = PropProf.SetMappedDocNotes(trvAdd.FocusedNode.GetValue("PATH").ToString, "", Nothing)
                            End If

                            ' With one node selected, the edited file name is sent. With several,
                            ' an empty name is sent and each mapped name is read back from
                            ' PropProf.FileName afterwards.
                            If trvAdd.Selection.Count = 1 Then
                                If trvAdd.FocusedNode.GetValue("FILEFOLDER").ToString = "FF" Or trvAdd.FocusedNode.GetValue("FILEFOLDER").ToString = "DF" Then
                                    ' Paths are upper-cased before the suffix test, so "scan.pdf"
                                    ' matches. PDFs get STD_OCR when chkOCR is 1 or blnOCRFolder
                                    ' is set, else IgnoreExistingText. PDFs pass True where the
                                    ' other calls pass False.
                                    If trvAdd.FocusedNode.GetValue("PATH").ToString.ToUpper(Cl_En).EndsWith("PDF") Then
                                        PropProf.setFiledetailsprofiledata(trvAdd.FocusedNode.GetValue("PATH").ToString,
                                                                           txtfilename.Text.Trim, "", lkupSection.EditValue, txtDesc.Text.Trim, "", IIf(chkOCR.EditValue = 1 Or blnOCRFolder = True, ProfileProperty.ProfileProperty.OCRProf.STD_OCR, ProfileProperty.ProfileProperty.OCRProf.IgnoreExistingText), txtNotes.Text.Trim, cmbIcon.Value, lkupWF.EditValue, "", True, False, True)
                                    Else
                                        ' Non-PDF files and folders are sent with
                                        ' NoOCRNoDirectText.
                                        PropProf.setFiledetailsprofiledata(trvAdd.FocusedNode.GetValue("PATH").ToString, txtfilename.Text.Trim, "", lkupSection.EditValue, txtDesc.Text.Trim, "", ProfileProperty.ProfileProperty.OCRProf.NoOCRNoDirectText, txtNotes.Text.Trim, cmbIcon.Value, lkupWF.EditValue, "", False, False, True)

                                    End If

                                Else
                                    PropProf.setFiledetailsprofiledata(trvAdd.FocusedNode.GetValue("PATH").ToString, txtfilename.Text.Trim, "", lkupSection.EditValue, txtDesc.Text.Trim, "", ProfileProperty.ProfileProperty.OCRProf.NoOCRNoDirectText, txtNotes.Text.Trim, cmbIcon.Value, lkupWF.EditValue, "", False, False, True)

                                End If


                            Else
                                For i As Integer = 0 To trvAdd.Selection.Count - 1
                                    If trvAdd.Selection(i).GetValue("FILEFOLDER").ToString = "FF" Or trvAdd.Selection(i).GetValue("FILEFOLDER").ToString = "DF" Then
                                        If trvAdd.Selection(i).GetValue("PATH").ToString.ToUpper(Cl_En).EndsWith("PDF") Then


                                            PropProf.setFiledetailsprofiledata(trvAdd.Selection(i).GetValue("PATH").ToString, "", "", lkupSection.EditValue, txtDesc.Text.Trim, "", IIf(chkOCR.EditValue = 1 Or blnOCRFolder = True, ProfileProperty.ProfileProperty.OCRProf.STD_OCR, ProfileProperty.ProfileProperty.OCRProf.IgnoreExistingText), txtNotes.Text.Trim, cmbIcon.Value, lkupWF.EditValue, "", False, False, True)
                                        Else
                                            PropProf.setFiledetailsprofiledata(trvAdd.Selection(i).GetValue("PATH").ToString, "", "", lkupSection.EditValue, txtDesc.Text.Trim, "", ProfileProperty.ProfileProperty.OCRProf.NoOCRNoDirectText, txtNotes.Text.Trim, cmbIcon.Value, lkupWF.EditValue, "", False, False, True)

                                        End If
                                        ' PropProf.FileName holds the name mapped by the preceding
                                        ' call, and it is copied into the SOURCE row.
                                        newname = PropProf.FileName
                                        Dim srcfileFolder As DataRow = dsTree.Tables("SOURCE").Rows.Find(trvAdd.Selection(i).GetValue("PATH"))
                                        srcfileFolder.Item("NAME") = newname

                                    Else

                                        ' For folders, oldn is re-read from each node's NAME
                                        ' before the call, so each DIR rewrite searches for that
                                        ' node's own previous name.
                                        oldn = trvAdd.Selection(i)("NAME")
                                        PropProf.setFiledetailsprofiledata(trvAdd.Selection(i).GetValue("PATH").ToString, "", "", lkupSection.EditValue, txtDesc.Text.Trim, "", ProfileProperty.ProfileProperty.OCRProf.NoOCRNoDirectText, txtNotes.Text.Trim, cmbIcon.Value, lkupWF.EditValue, "", False, False, True)

                                        If trvAdd.Selection(i).GetValue("FILEFOLDER") = "F" Then
                                            Dim newpath As String
                                            newpath = String.Empty

                                            newname = PropProf.FileName
                                            trvAdd.Selection(i)("NAME") = newname
                                            Dim srcfileFolder As DataRow = dsTree.Tables("SOURCE").Rows.Find(trvAdd.Selection(i)("PATH"))

                                            If Not srcfileFolder Is Nothing Then

                                                Dim ind As Integer = dsTree.Tables("SOURCE").Rows.IndexOf(srcfileFolder)
                                                Dim oldpath As String = trvAdd.Selection(i)("DIR").ToString

                                                ' Same last-occurrence rename and subtree re-rooting
                                                ' as the single-selection path, applied per selected
                                                ' folder node.
                                                trvAdd.Selection(i)("DIR") = ReplaceLastOccurrence(trvAdd.Selection(i)("DIR").ToString, oldn, newname)
                                                RenameNode(Me.trvAdd.Selection(i), oldn, newname)

                                                For K = 0 To dsTree.Tables("SOURCE").Rows.Count - 1
                                                    If dsTree.Tables("SOURCE").Rows(K)("DIR").ToString = oldpath OrElse dsTree.Tables("SOURCE").Rows(K)("DIR").ToString.StartsWith(oldpath & "\") Then
                                                        dsTree.Tables("SOURCE").Rows(K).Item("DIR") = ReplaceFirstOccurrence(dsTree.Tables("SOURCE").Rows(K).Item("DIR"), oldpath, Me.trvAdd.Selection(i).Item("DIR"))
                                                    End If
                                                Next
                                            End If


                                        ElseIf trvAdd.Selection(i).GetValue("FILEFOLDER") = "EF" Then
                                            Dim newpath As String
                                            Dim srcline As DataRow = dsTree.Tables("SOURCE").Rows.Find(trvAdd.Selection(i).GetValue("PATH"))
                                            ' As in the single case, an "EF" folder updates only
                                            ' its own NAME and DIR.
                                            newname = PropProf.FileName

                                            srcline.Item("NAME") = newname
                                            newpath = ReplaceLastOccurrence(srcline.Item("DIR").ToString, oldn, newname)
                                            srcline.Item("DIR") = newpath
                                            trvAdd.Selection(i)("DIR") = newpath

                                        Else
                                            Dim srcfileFolder As DataRow = dsTree.Tables("SOURCE").Rows.Find(trvAdd.Selection(i).GetValue("PATH"))
                                            srcfileFolder.Item("NAME") = newname

                                        End If

                                    End If

                                Next
                            End If

                            ' The folder resolved by the profile replaces the path button only
                            ' when non-empty. In mode 1 it is overwritten again by the BASLOC
                            ' block below.
                            If PropProf.FolderNamePath <> "" Then
                                cmdPath.Text = PropProf.FolderNamePath
                                cmdPath.ToolTip = PropProf.FolderNamePath
                                cmdPath.Tag = PropProf.FolderPath
                            End If

                            ' Import stays disabled while any FILEDETAILS row has HASRIGHTS False.
                            If (From n In PropProf.dsFl_Prof.Tables("FILEDETAILS").AsEnumerable() Select n Where n("HASRIGHTS") = False).Count > 0 Then
                                cmdImport.Enabled = False
                            Else
                                cmdImport.Enabled = True
                            End If

                        Else
                            blnDoNotFireProfileChng = False
                        End If

                    End If
                End If

                ' BASLOC sets the path button. An unresolved GetPath result shows FORMATNAME and
                ' tags FORMAT. Otherwise the result is split on ">" into tag and text, e.g.
                ' "C:\Data\Client>Client Files" gives Tag "C:\Data\Client" and Text "Client
                ' Files".
                If rdgFiling.SelectedIndex = 1 Then
                    Dim dRows = PropProf.dtProfPropMap.Select("MAPPEDTO='BASLOC'")

                    If dRows.Count > 0 Then
                        Dim srcspath As String
                        srcspath = GetPath(IO.Path.GetFileName(dRows(0)("FORMAT").ToString), "N")

                        If srcspath.Contains("FALSE") Then
                            cmdPath.Text = dRows(0)("FORMATNAME").ToString
                            cmdPath.ToolTip = dRows(0)("FORMATNAME").ToString
                            cmdPath.Tag = dRows(0)("FORMAT").ToString
                        Else
                            cmdPath.Text = srcspath.Split(">")(1)
                            cmdPath.ToolTip = srcspath.Split(">")(1)
                            cmdPath.Tag = srcspath.Split(">")(0)

                        End If


                        ' strFolderHeader is the segment after the last backslash, e.g.
                        ' "C:\Data\Client" gives "Client". A tag without a backslash is used
                        ' whole.
                        If InStr(cmdPath.Tag.ToString, "\") <> 0 Then
                            strFolderHeader = cmdPath.Tag.ToString.Substring(cmdPath.Tag.ToString.LastIndexOf("\") + 1)
                        Else
                            strFolderHeader = cmdPath.Tag
                        End If

                    Else
                        ' Without a BASLOC mapping, the button is cleared.
                        cmdPath.Text = ""
                        cmdPath.ToolTip = ""
                        cmdPath.Tag = ""
                    End If
                    CheckIfOKAutofillingWithFolder()
                End If
            End If
            blnprofchngd = True

        Catch ex As Exception
            ' Errors are logged and shown in a message box only when show_error is set.
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        Finally
            ' Resetting here guarantees blnNameUpdated is false after every run, including early
            ' exit and exceptions.
            blnNameUpdated = False

        End Try
    End Sub

    ''' <summary>
    ''' Replaces only the last occurrence, e.g. "A\B\B" with oldVal "B" and newVal "C" gives
    ''' "A\B\C". When oldVal is absent, LastIndexOf returns -1, Remove throws, the error is logged
    ''' and the function returns Nothing. The ByRef arguments are not modified.
    ''' </summary>
    Function ReplaceLastOccurrence(ByVal str As String, ByRef oldVal As String, ByRef newVal As String) As String
        Try
            Dim i As Integer = str.LastIndexOf(oldVal)
            ReplaceLastOccurrence = str.Remove(i, oldVal.Length).Insert(i, newVal)

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try

    End Function
    ''' <summary>
    ''' Records the chosen section id and flags that the section changed.
    ''' </summary>
    Private Sub lkupSection_EditValueChanged(sender As Object, e As System.EventArgs) Handles lkupSection.EditValueChanged
        Try
            strSecID = lkupSection.EditValue

            blnsectionchngd = True

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub cmdCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdCancel.Click
        Try

            ' Viewer resources are released before the form closes, and blnImportDelete is cleared
            ' so cancelling never requests deletion.
            ValvoTix1.ReleaseGDPImage()
            DvPDFViewer1.CloseDoc()
            blnImportDelete = False
            Me.Close()
            ' After closing, execution continues: if the Addins\Dest folder under the base
            ' directory from GetTagCodeValue(14, Nothing) exists, each file directly in it is
            ' permanently deleted. Subfolders are left alone.
            If Not Directory.Exists(objUserDefaults.GetTagCodeValue(14, Nothing) & "Melranex\Addins\Dest\") Then Exit Sub
            Dim strLocalAddinsdirPath As String = objUserDefaults.GetTagCodeValue(14, Nothing) & "Melranex\Addins\Dest\"
            For Each fl As String In My.Computer.FileSystem.GetFiles(strLocalAddinsdirPath)
                My.Computer.FileSystem.DeleteFile(fl, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            Next
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the checkbox into blnImportDelete.
    ''' </summary>
    Private Sub chkImportDelete_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkImportDelete.CheckedChanged
        Try
            If chkImportDelete.Checked = True Then

                blnImportDelete = True
            Else
                blnImportDelete = False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the non-public instance field "fViewInfo" of GridView through reflection, so it
    ''' depends on that library field keeping its name. On failure, the error is logged and Nothing
    ''' is returned.
    ''' </summary>
    Public Function GetGridViewInfo(ByVal view As GridView) As GridViewInfo
        Try
            Return (CType(GetType(GridView).GetField("fViewInfo", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(view), GridViewInfo))

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)

        End Try
    End Function

End Class
