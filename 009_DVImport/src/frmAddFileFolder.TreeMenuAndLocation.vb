' Manages the tree of files queued for import and their chosen destination, keeping a panel of
' name, description, notes, section, icon and workflow in step with the focused tree node. On each
' focus move, the panel is written back into PropProf for the node being left, and the new node's
' stored values are read into the panel. PropProf therefore holds per-path details between moves.
' Picking a location runs from cmdPath_ButtonClick into LocationSelected, which checks the folder,
' the cabinet and the new-file right before it sets the filing mode, reloads profiles and sections
' and refills the panel from mapped or stored values. SETLOCKED_FILENAMEDESCNOTE then makes panel
' fields read-only where the profile mapping locks them, and Import stays disabled while any file
' lacks rights.
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports JalraVex
Imports GalbeRio
Imports dvFilenameTemplate
Imports OpenVault
Imports ProfileProperty.ProfileProperty
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO
Imports System.Linq
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Partial Public Class frmAddFileFolder
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub trvAdd_MouseUp(sender As Object, e As MouseEventArgs) Handles trvAdd.MouseUp
        Try
            Me.trvAdd.Select()
            ' Hit info is taken from the mouse position in tree coordinates, so i.Node is Nothing
            ' when the click lands outside any row.
            Dim i As DevExpress.XtraTreeList.TreeListHitInfo = Me.trvAdd.CalcHitInfo(New Point(e.X, e.Y))
            If e.Button = MouseButtons.Left Then
                ' A left click replaces any multi-selection with just the clicked node; clicking
                ' empty space clears the selection and focuses no node.
                Me.trvAdd.Selection.Clear()
                Me.trvAdd.SetFocusedNode(i.Node)
                If Not i.Node Is Nothing Then
                    i.Node.Selected = True
                End If
            ElseIf e.Button = MouseButtons.Right Then
                ' The rename popup opens only over a cell or state image, so right-clicking blank
                ' tree area shows no menu. The popup is placed at the same point converted to
                ' screen coordinates.
                If i.HitInfoType.ToString() = "Cell" Or i.HitInfoType.ToString() = "StateImage" Then
                    trvAdd.SetFocusedNode(i.Node)
                    Me.PopupRename.ShowPopup((Me.trvAdd.PointToScreen(New Point(e.X, e.Y))))
                End If
            End If
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Another file focused: the file left keeps what the panel holds, as Import stores the focused file, then the
    ''' panel shows the focused file's own name, description, notes and index values, as Apply loads them.
    ''' </summary>
    Private Sub trvAdd_FocusedNodeChanged(sender As Object, e As FocusedNodeChangedEventArgs) Handles trvAdd.FocusedNodeChanged
        Try
            ' Without a profile, nothing is saved or loaded, and the panel keeps whatever it
            ' shows.
            If PropProf.ProfileId = "" Then Exit Sub
            ' OCR state is passed as Preserve here, so moving focus does not change a file's OCR
            ' choice.
            If e.OldNode IsNot Nothing Then PropProf.setFiledetailsprofiledata(e.OldNode("PATH").ToString, txtfilename.Text.Trim, "", lkupSection.EditValue, txtDesc.Text.Trim, "", ProfileProperty.ProfileProperty.OCRProf.Preserve, txtNotes.Text.Trim, cmbIcon.Value, lkupWF.EditValue, "", False, False, True)
            ' Focus moved to no node: the old node's values are already saved, and the panel is
            ' left as it was.
            If e.Node Is Nothing Then Exit Sub
            blnDoNotFireProfileChng = True
            PropProf.getFileDetailsprofiledata(e.Node("PATH").ToString)
            blnDoNotFireProfileChng = False
            lkupWF.EditValue = PropProf.WFID
            ' FlagID is converted with CInt before it reaches the icon combo; a value that cannot
            ' convert throws and ends up in the catch.
            cmbIcon.Value = CInt(PropProf.FlagID)
            txtfilename.Text = PropProf.FileName
            txtDesc.Text = PropProf.Desc
            txtNotes.Text = PropProf.Notes
            lkupSection.EditValue = PropProf.Sectionid
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popRename_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popRename.ItemClick
        Try
            ' The first column is focused before editing is enabled, so the editor that ShowEditor
            ' opens is on that column.
            trvAdd.FocusedColumn = trvAdd.Columns(0)
            trvAdd.OptionsBehavior.Editable = True
            trvAdd.Columns(0).OptionsColumn.AllowEdit = True
            trvAdd.OptionsSelection.InvertSelection = True
            ' Editing must be enabled before the editor is shown on the focused first column (as
            ' ENTER would open it; a key sent by SendKeys reaches no control under Mono).
            trvAdd.ShowEditor()
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub PropProf_AuditTrailProfileProperty(e As ProfileProperty.ProfileProperty.Audit_Event_Args) Handles PropProf.AuditTrailProfileProperty
        Try
            ' Each profile audit record from PropProf becomes a ProfileChanged audit event for the
            ' file id it carries.
            Call AddEvent(e.fid, AuditEvent.ProfileChanged, e.AuditLog, AuditAccess.Access, 2)
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub PropProf_SavePropertyColumns(fid As String, dt As DataTable) Handles PropProf.SavePropertyColumns
    End Sub

    Private Sub cmdPath_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles cmdPath.ButtonClick
        Dim strParentID As String
        Try
            ' The vault dialog is opened for the current user and kept on top of this form.
            Dim ov As New OpenVault.frmOpenvault(strUserId, "SCAN", "", False, "*.msg", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.None)
            ov.TopMost = True
            ' the dialog's New folder opens the New folder dialog (openDLGSMB_NewCabinetFolder)
            openDLGSMB = ov
            ' Cancel disposes the dialog and leaves the current destination untouched.
            If ov.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                ov.Dispose()
                Exit Sub
            End If
            ' Only the first chosen entry is used; a leading backslash is dropped from its id
            ' path.
            strParentID = ov.arrIDPath(0).ToString
            If strParentID.ToString.StartsWith("\") Then
                strParentID = strParentID.Substring(1)
            End If
            ' The display path keeps everything after the first backslash, e.g. "Root\Cab\Folder"
            ' becomes "Cab\Folder".
            Call LocationSelected(strParentID, ov.arrNamePath(0).ToString.Substring(ov.arrNamePath(0).ToString.IndexOf("\") + 1))
            ov.Dispose()
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Errors in this method are caught and logged, so a failed step leaves the form partly
    ''' updated.
    ''' </summary>
    Private Sub LocationSelected(strParentID As String, strParentPath As String)
        Try
            ' Three checks run in order: the folder must exist, its cabinet must not be
            ' restricted, and the user needs the NEWFILE right. A failed check shows a message and
            ' leaves the destination unchanged.
            If IsFileFolderExist(System.IO.Path.GetFileNameWithoutExtension(strParentID)) = False Then
                XtraMessageBox.Show(Message("A44"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If IsCabinetRestricted(System.IO.Path.GetFileName(strParentID)) Then
                XtraMessageBox.Show(String.Format(Message("A412"), vbNewLine), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            If FileFolderRight(strParentID, MainModule.RIGHT.NEWFILE, Nothing) = True Then
                cmdPath.Text = strParentPath
                cmdPath.ToolTip = cmdPath.Text
                cmdPath.Tag = strParentID
                ' The profile lookup is cleared only when no location has been chosen before on
                ' this form.
                If strFullParentIDPath = "" Then
                    PropProf.clear_lkpProfile(strUserId, connectionString)
                End If
                strFullParentIDPath = strParentID.ToString
                ' InStr returns the 1-based position, and any nonzero value counts as True. The
                ' header and Tag become the last segment, and sectionID takes the ten characters
                ' just before the last backslash. E.g. "A\0123456789\XYZ" gives header "XYZ" and
                ' sectionID "0123456789". Fewer than ten characters there throws and is caught
                ' below.
                If InStr(strParentID.ToString(), "\") Then
                    strFolderHeader = strParentID.ToString().Substring(strParentID.ToString().LastIndexOf("\") + 1)
                    cmdPath.Tag = strParentID.ToString().Substring(strParentID.ToString().LastIndexOf("\") + 1)
                    sectionID = strParentID.Substring(strParentID.LastIndexOf("\") - 10, 10)
                Else
                    strFolderHeader = strParentID
                End If
                blnDoNotFireProfileChng = True
                ' The folder's default profile kind picks the filing option. The option group is
                ' disabled when that branch's other profile count is below one, leaving the user
                ' no choice to switch to.
                If PropProf.IsDefaultDynamicProfile(Me.strFullParentIDPath.ToString().Substring(Me.strFullParentIDPath.ToString().LastIndexOf("\") + 1)) Then
                    rdgFiling.SelectedIndex = 1
                    If PropProf.GetManualProfileCount(Me.strFullParentIDPath.ToString().Substring(Me.strFullParentIDPath.ToString().LastIndexOf("\") + 1)) < 1 Then
                        rdgFiling.Enabled = False
                    End If
                Else
                    rdgFiling.SelectedIndex = 0
                    If PropProf.GetAutoProfileCount(Me.strFullParentIDPath.ToString().Substring(Me.strFullParentIDPath.ToString().LastIndexOf("\") + 1)) < 1 Then
                        rdgFiling.Enabled = False
                    End If
                End If
                GetProfile()
                GetSection()
                txtDesc.Text = ""
                txtNotes.Text = ""
                ' A set section id is stamped on every source row of FILEFOLDER 'DF' before
                ' profile data is built.
                If Not strSecID = "" Then
                    For Each dr As DataRow In dsTree.Tables("SOURCE").Select("FILEFOLDER='DF'")
                        dr("SECTION") = strSecID
                    Next
                End If


                ' Select() with no filter returns every source row, so profile data is built for
                ' the whole queue at once.
                Dim srcRow() As System.Data.DataRow = dsTree.Tables("SOURCE").Select()
                Dim NewProp As Boolean = False
                ' When NewProp comes back True, tree nodes are refreshed with NAME and DIR from
                ' the source rows, matched by PATH. BeginUpdate and EndUpdate batch the redraw
                ' into one.
                Call PropProf.setFiledetailsprofiledata_forimportonly(srcRow, "", cmdPath.Tag, "", "", "", (OCRProf.AddNewProfile), "", -1, "", "ADD", "", False, NewProp)
                If NewProp Then
                    trvAdd.BeginUpdate()
                    For Each row As DataRow In srcRow
                        Dim trvnode As TreeListNode = trvAdd.FindNodeByFieldValue("PATH", row("Path"))
                        If Not trvnode Is Nothing Then
                            trvnode("NAME") = row("NAME")
                            trvnode("DIR") = row("DIR")
                        End If
                    Next
                    trvAdd.EndUpdate()
                End If 'from new profile dialog
                ' With mapping rows present, mapped name, notes and description are computed for
                ' every source row. Item(1) is compared as the path, and only the focused row's
                ' results fill the panel; the others are computed and their return values dropped.
                If PropProf.dtProfPropMap.Rows.Count > 0 Then
                    For dr As Integer = 0 To srcRow.Count - 1
                        If srcRow(dr).Item(1) = trvAdd.FocusedNode("PATH") Then
                            ' Folder kinds EF and F get no extension, while files pass theirs,
                            ' e.g. "C:\in\a.pdf" passes ".pdf".
                            If trvAdd.FocusedNode("FILEFOLDER") = "EF" Or trvAdd.FocusedNode("FILEFOLDER") = "F" Then
                                txtfilename.Text = PropProf.SetMappedFileName(srcRow(dr).Item(1), "", srcRow(dr).Item("NAME").ToString, Nothing)
                            Else
                                txtfilename.Text = PropProf.SetMappedFileName(srcRow(dr).Item(1), System.IO.Path.GetExtension(srcRow(dr).Item(1)), srcRow(dr).Item("NAME").ToString, Nothing)
                            End If

                            txtNotes.Text = PropProf.SetMappedDocNotes(srcRow(dr).Item(1), "", Nothing)
                            txtDesc.Text = PropProf.SetMappedFileDesc(srcRow(dr).Item(1), "", Nothing)
                            SETLOCKED_FILENAMEDESCNOTE()

                            If Not PropProf.FolderPath = "" Then
                                ' The display path is the part after the first ">" in GetPath's
                                ' result, so that result must contain at least one ">".
                                cmdPath.Text = GetPath(System.IO.Path.GetFileName(PropProf.FolderPath), "N").Split(">")(1)
                                cmdPath.ToolTip = cmdPath.Text
                                cmdPath.Tag = PropProf.FolderPath
                            End If
                        Else
                            If trvAdd.FocusedNode("FILEFOLDER") = "EF" Or trvAdd.FocusedNode("FILEFOLDER") = "F" Then
                                PropProf.SetMappedFileName(srcRow(dr).Item(1), "", "", Nothing)
                            Else
                                PropProf.SetMappedFileName(srcRow(dr).Item(1), System.IO.Path.GetExtension(srcRow(dr).Item(1)), "", Nothing)
                            End If
                            PropProf.SetMappedDocNotes(srcRow(dr).Item(1), "", Nothing)
                            PropProf.SetMappedFileDesc(srcRow(dr).Item(1), "", Nothing)
                        End If
                    Next
                ElseIf Me.PropProf.ProfileId <> "" Then
                    blnDoNotFireProfileChng = True
                    PropProf.getFileDetailsprofiledata(trvAdd.FocusedNode("PATH"))
                    blnDoNotFireProfileChng = False
                    FillWF()
                    txtfilename.Text = PropProf.FileName
                    txtDesc.Text = PropProf.Desc
                    lkupSection.EditValue = PropProf.Sectionid
                    txtNotes.Text = PropProf.Notes
                    cmbIcon.Value = CInt(PropProf.FlagID)
                    If PropProf.FolderNamePath <> "" Then
                        cmdPath.Text = PropProf.FolderNamePath
                        cmdPath.ToolTip = PropProf.FolderNamePath
                        cmdPath.Tag = PropProf.FolderPath
                    End If
                    ' The combo index is set to the item whose Value matches the loaded flag. When
                    ' no item matches, the index is left unchanged.
                    For I As Int16 = 0 To cmbIcon.Properties.Items.Count - 1
                        If cmbIcon.Value = cmbIcon.Properties.Items(I).Value Then
                            cmbIcon.SelectedIndex = I
                            Exit For
                        End If
                    Next
                    lkupWF.EditValue = PropProf.WFID
                    ' OCR is ticked and enabled only for paths ending in "PDF", compared
                    ' upper-cased with the Cl_En culture.
                    chkOCR.EditValue = IIf(trvAdd.FocusedNode("PATH").ToString.ToUpper(Cl_En).EndsWith("PDF"), 1, 0)
                    If trvAdd.FocusedNode("PATH").ToString.ToUpper(Cl_En).EndsWith("PDF") Then
                        chkOCR.Enabled = True
                    Else
                        chkOCR.Enabled = False
                    End If
                    SETLOCKED_FILENAMEDESCNOTE()
                End If
                ' Import stays disabled while any FILEDETAILS row has HASRIGHTS False.
                Dim sRight = From n In PropProf.dsFl_Prof.Tables("FILEDETAILS") Select n Where n("HASRIGHTS") = False
                If sRight.Count > 0 Then
                    cmdImport.Enabled = False
                Else
                    cmdImport.Enabled = True
                End If
            Else
                XtraMessageBox.Show(Message("A49"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub cmdPath_ClientSizeChanged(sender As Object, e As EventArgs) Handles cmdPath.ClientSizeChanged
    End Sub

    Private Sub cmdPath_EditValueChanged(sender As Object, e As EventArgs) Handles cmdPath.EditValueChanged
    End Sub

    Private Sub txtDesc_GotFocus(sender As Object, e As EventArgs) Handles txtDesc.GotFocus
        Try
            If blnZoneOCR Then
                ' With zone OCR on, the description box is recorded as the focused control when it
                ' gains focus.
                focusedcontrol = sender
            End If
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub SETLOCKED_FILENAMEDESCNOTE()
        Try
            ' For each of FLNAME, FLDESC and FLNOTE, the first mapping row decides whether its
            ' panel box is read-only. An unmapped field stays editable, and rename follows the
            ' file-name lock.
            If PropProf.dtProfPropMap.Rows.Count > 0 Then
                Dim dr() As DataRow
                dr = PropProf.dtProfPropMap.Select("MAPPEDTO ='FLNAME'")
                If dr.Count > 0 Then
                    If dr(0).Item("LOCKED") = True Then
                        txtfilename.Properties.ReadOnly = True
                        popRename.Enabled = False
                    Else
                        txtfilename.Properties.ReadOnly = False
                        popRename.Enabled = True
                    End If
                Else
                    txtfilename.Properties.ReadOnly = False
                    popRename.Enabled = True
                End If
                dr = PropProf.dtProfPropMap.Select("MAPPEDTO='FLDESC'")
                If dr.Count > 0 Then
                    If dr(0).Item("LOCKED") = True Then
                        txtDesc.Properties.ReadOnly = True
                    Else
                        txtDesc.Properties.ReadOnly = False
                    End If
                Else
                    txtDesc.Properties.ReadOnly = False
                End If
                dr = PropProf.dtProfPropMap.Select("MAPPEDTO='FLNOTE'")
                If dr.Count > 0 Then
                    If dr(0).Item("LOCKED") = True Then
                        txtNotes.Properties.ReadOnly = True
                    Else
                        txtNotes.Properties.ReadOnly = False
                    End If
                Else
                    txtNotes.Properties.ReadOnly = False
                End If
            Else
                txtfilename.Properties.ReadOnly = False
                txtDesc.Properties.ReadOnly = False
                txtNotes.Properties.ReadOnly = False
            End If
            ' The file-name template list shows only in the enterprise edition, and only while the
            ' file name can be edited.
            If blnEnterpriseEdition Then
                DvFilenameTemplateListing1.Visible = Not txtfilename.Properties.ReadOnly
            Else
                DvFilenameTemplateListing1.Visible = False
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.All, ex)
        End Try

    End Sub

    Public Sub setMultipleNodevalues(arr As ArrayList)

        Try
            ' Each entry is a name relative to the user's Destination_Folder setting plus
            ' "Melranex\Addins\Dest\". The panel's section, description, notes, icon and workflow
            ' go to every entry, with a blank file name.
            Dim sourcepath As String = objUserDefaults.GetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Destination_Folder, Nothing) & "Melranex\Addins\Dest\"
            For i As Integer = 0 To arr.Count - 1
                ' PDFs get AddNewProfile when OCR is ticked or blnOCRFolder is set, and
                ' MoveProfile otherwise; other files always get EditProfile.
                If arr(i).ToString.ToUpper(Cl_En).EndsWith("PDF") Then
                    PropProf.setFiledetailsprofiledata(sourcepath + arr(i).ToString, "", "", lkupSection.EditValue, txtDesc.Text.Trim, "", IIf(chkOCR.EditValue = 1 Or blnOCRFolder, OCRProf.AddNewProfile, OCRProf.MoveProfile), txtNotes.Text.Trim, cmbIcon.Value, lkupWF.EditValue, "", False, False, True)
                Else
                    PropProf.setFiledetailsprofiledata(sourcepath + arr(i).ToString, "", "", lkupSection.EditValue, txtDesc.Text.Trim, "", OCRProf.EditProfile, txtNotes.Text.Trim, cmbIcon.Value, lkupWF.EditValue, "", False, False, True)
                End If
            Next
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then
                MsgBox(ex.ToString)
            End If
            Exit Sub
        End Try

    End Sub
    Public Function insertEscChar(str As String) As String
        Try
            ' Brackets wrap "[", "*" and "%" so that a DataTable filter LIKE matches them
            ' literally. "[" must be replaced first: "a*b" gives "a[*]b", but done last it would
            ' turn that into "a[[]*]b". On an exception the error is logged and the function
            ' returns Nothing.
            str = str.Replace("[", "[[]")
            str = str.Replace("*", "[*]")
            str = str.Replace("%", "[%]")
            Return str
        Catch ex As Exception
            WriteLog(ex.ToString())
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Function


End Class
