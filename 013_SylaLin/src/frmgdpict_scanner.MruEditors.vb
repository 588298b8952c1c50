' Event handlers and helpers of a scanner form. One handler crops every scanned page in the CHILD
' table with the rectangle drawn on the viewer, logging each crop in dtChanges, and then shows the
' page that was on screen before. Other handlers keep the location tree's keyboard navigation and
' rename state in order, and rebuild a document's profile details after a paste assigns pages to
' it. A folder-name search turns wildcard text into an SQL LIKE pattern and shows a result tree in
' place of the location tree. The search box shows a grey "Folder Search" placeholder when empty,
' which the focus and search handlers remove. GetIconIDX builds a key from extension, mode,
' document type and link flag, and returns its position in IconArrayMain, adding the key on first
' use.
Imports System.IO
Imports System.ComponentModel
Imports JalraVex
Imports SylaLin.MainModule
Imports SylaLin.FrmCleaner
Imports DVImport.MainModule
Imports GalbeRio.ModMain
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports GdPicture10
Imports DVImport

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub tbtnApplytoallcrop_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnApplytoallcrop.ItemClick
        Try
            Dim BasePageID As Integer
            ' The rectangle is read once, in document coordinates, into the shared x1, y1, wd and
            ' ht1, so every page in the loop is cropped at the same position and size.
            GdViewer1.GetRectCoordinatesOnDocument(x1, y1, wd, ht1)
            ''Temporarily set it 
            BasePageID = iCurrtentPageID
            Dim crop_filename As String = strCurrentfilename
            ' Collects the page IDs that were actually cropped; it is handed to
            ' sylaLin.UpdateImage once the loop ends.
            Dim arr As New ArrayList
            For Each dr As DataRow In dsscan.Tables("CHILD").Rows
                ''Set the page id
                tbtnUndo.Enabled = True
                ' The previous image is released before the next file is loaded, so Main_image_id
                ' holds only one image at a time.
                oGdPictureImaging.ReleaseGdPictureImage(Main_image_id)
                ' A null PAGEID becomes 0.
                iCurrtentPageID = IIf(IsDBNull(dr("PAGEID")), 0, dr("PAGEID"))
                strCurrentfilename = dr("FILENAME").ToString
                Main_image_id = oGdPictureImaging.CreateGdPictureImageFromFile(strCurrentfilename)
                ' A returned id of 0 means the file did not load; that page is skipped, gets no
                ' change record and is not added to arr.
                If Main_image_id <> 0 Then ''Image Loaded
                    oGdPictureImaging.Crop(Main_image_id, x1, y1, wd, ht1)

                    Dim dr1 As DataRow
                    ' Each crop appends one undo record. PKID is pkChangeid + 1 and the counter is
                    ' then advanced, so IDs keep rising; with pkChangeid at 7 the row gets PKID 8
                    ' and the counter becomes 8. UNDOFLAG 0 marks the action as not undone.
                    dr1 = dtChanges.NewRow
                    dr1("PKID") = pkChangeid + 1
                    pkChangeid = pkChangeid + 1
                    dr1("ACTIONID") = ActionId.Crop
                    dr1("VIEWMODE") = 1
                    ' The dataset name follows dscounter; with dscounter 3 it is
                    ' "Scannerxml_3.xml".
                    dr1("DSNAME") = "Scannerxml_" & dscounter & ".xml"
                    dr1("UNDOFLAG") = 0
                    dr1("CURRENT_PAGENAME") = strCurrentfilename
                    dr1("PAGEID") = iCurrtentPageID
                    dr1("ACTION NAME") = My.Resources.Scanner_dtChanges_act_crop
                    dtChanges.Rows.Add(dr1)

                    ShowPageAfterChanges()

                    arr.Add(iCurrtentPageID)


                End If
            Next

            ' Once every page is done, the crop bar is hidden and the viewer mouse goes back to
            ' its default mode, which ends crop mode for this action.
            BarCrop.Visible = False
            GdViewer1.MouseMode = GdPicture10.ViewerMouseMode.MouseModeDefault

           

            sylaLin.UpdateImage(arr)
            GdViewer1.ClearRect()
            ' The page that was shown before the loop is reloaded and shown, and only the first
            ' matching row is used.
            Dim dr4 As IEnumerable(Of Data.DataRow) = (From dr1 As DataRow In dsscan.Tables("CHILD") Select dr1 Where dr1("PAGEID") = BasePageID)
            ' If no CHILD row has the saved page ID, nothing is reloaded and Main_image_id keeps
            ' the last page loaded in the loop, but iCurrtentPageID is still set back below.
            If dr4.Count > 0 Then
                oGdPictureImaging.ReleaseGdPictureImage(Main_image_id)
                For Each objcrow As DataRow In dr4
                    strCurrentfilename = objcrow("Filename")
                    Main_image_id = oGdPictureImaging.CreateGdPictureImageFromFile(strCurrentfilename)
                    If Main_image_id <> 0 Then ''Image Loaded
                        GdViewer1.CloseDocument()
                        GdViewer1.DisplayFromGdPictureImage(Main_image_id)
                    End If
                    Exit For
                Next
            End If
            iCurrtentPageID = BasePageID
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try


    End Sub

    Private Sub PropProfSim_AuditTrailProfileProperty(ByVal e As ProfileProperty.ProfileProperty.Audit_Event_Args) Handles PropProfSim.AuditTrailProfileProperty
        Try

            ' Forwards the profile control's audit text to AddEvent as a Modified event on the
            ' file ID carried by the event.
            AddEvent(e.fid, AuditEvent.Modified, e.AuditLog, AuditAccess.dvFile, 2)

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub PropProfSim_SavePropertyColumns(ByVal fid As String, ByVal dt As DataTable) Handles PropProfSim.SavePropertyColumns
        Try

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Any key released while an inline rename is active ends the rename: the tree and both columns
    ''' become read-only again and invert-selection is restored. Right expands the focused node.
    ''' Left collapses it if it is expanded; otherwise focus moves to the parent.
    ''' </summary>
    Private Sub TRVLOCATION_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles trvLocation.KeyUp
        Try

            If blnRename_trvFillingLoc = True Then
                trvLocation.OptionsBehavior.Editable = False
                trvLocation.Columns(1).OptionsColumn.AllowEdit = False
                trvLocation.Columns(0).OptionsColumn.AllowEdit = False
                trvLocation.OptionsSelection.InvertSelection = True
                blnRename_trvFillingLoc = False
            End If
            ' preNode always records the node that was focused when the key was released, before
            ' any focus change below.
            preNode = trvLocation.FocusedNode
            If e.KeyCode = Keys.Right Then
                ''Expanding
                trvLocation.FocusedNode.Expanded = True
            ElseIf e.KeyCode = Keys.Left Then
                ''Colapsing
                If trvLocation.FocusedNode.Expanded Then
                    trvLocation.FocusedNode.Expanded = False
                Else
                    ' A root node has no parent, so Left on a collapsed root does nothing.
                    If Not trvLocation.FocusedNode.ParentNode Is Nothing Then
                        trvLocation.SetFocusedNode(trvLocation.FocusedNode.ParentNode)
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' iDocucnt holds the last document ID handled, so a repeated event for the same ID does
    ''' nothing. It is updated at the end in both cases.
    ''' </summary>
    Private Sub sylaLin_PasteOperationPerformed(ByVal updatedNewDocId As Integer) Handles sylaLin.PasteOperationPerformed
        Try
            If iDocucnt <> updatedNewDocId Then
                blnscanProf = False
                ' Selects the MASTER rows for the pasted document; each one gets its profile
                ' rebuilt below.
                Dim dr5 As IEnumerable(Of DataRow) = (From dr1 As DataRow In dsscan.Tables("MASTER") Where dr1("docid") = updatedNewDocId Select dr1)
                For Each dr6 As DataRow In dr5
                    Dim _filling As String, filename As String
                    filename = dr6("docname").ToString()
                    ' The folder is the focused tree node's PATH, except when no node is focused
                    ' or PATH is "DV"; in those cases strfolderid is used.
                    If trvLocation.FocusedNode Is Nothing OrElse trvLocation.FocusedNode("PATH") = "DV" Then
                        _filling = strfolderid
                    Else
                        _filling = trvLocation.FocusedNode("PATH")
                    End If
                    ' With strfilling_manual set, the section and the description typed in
                    ' txtSimDesc are passed; otherwise the section is empty and the stored
                    ' strDesciption is used.
                    If strfilling_manual Then
                        PropProfSim.setFiledetailsprofiledata(updatedNewDocId.ToString, filename, _filling, section, RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", ProfileProperty.ProfileProperty.OCRProf.Manual, strNotes, -1, "", getExtension, False, False, True)
                    Else
                        PropProfSim.setFiledetailsprofiledata(updatedNewDocId.ToString, filename, _filling, "", strDesciption, "", ProfileProperty.ProfileProperty.OCRProf.Manual, strNotes, -1, "", getExtension, False, False, True)
                    End If
                    Dim rowFile() As DataRow
                    Dim mastrow() As DataRow
                    ' Both lookups match on DOCID and take row (0); if either table has no such
                    ' row, the indexing throws and the catch logs it, so the name below is not
                    ' updated.
                    rowFile = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & updatedNewDocId & "'")
                    mastrow = dsscan.Tables("MASTER").Select("DOCID='" & updatedNewDocId & "'")
                    ' Only the stored name is upper-cased before the compare, so getExtension has
                    ' to be upper case to match; with ".PDF", a name "Scan1.pdf" becomes "Scan1".
                    If rowFile(0).Item("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension) Then
                        rowFile(0).Item("NAME") = rowFile(0).Item("NAME").ToString.Remove(rowFile(0).Item("NAME").ToString.Length - getExtension.Length)
                    End If
                    rowFile(0).Item("NAME") = rowFile(0).Item("NAME").ToString.Replace("♠", "")
                    ' The cleaned name is written into the MASTER row and sent to sylaLin, so both
                    ' hold the same document name.
                    mastrow(0).Item("docname") = rowFile(0).Item("NAME").ToString()
                    sylaLin.UpdateDocumentName(mastrow(0).Item("docid"), mastrow(0).Item("docname"))
                    ' The profile is read back, and the description, notes, folder focus and
                    ' section on the form are refreshed from it.
                    PropProfSim.getFileDetailsprofiledata(updatedNewDocId)
                    SETLOCKED_FILENAMEDESCNOTE()
                    txtSimDesc.Text = RemoveUnreadablechrs(PropProfSim.Desc)
                    strNotes = RemoveUnreadablechrs(PropProfSim.Notes)
                    strDesciption = RemoveUnreadablechrs(PropProfSim.Desc)
                    setTreeFocusNode(PropProfSim.FolderPath)
                    section = PropProfSim.Sectionid
                    lkpSimSection.EditValue = section
                Next
            End If
            iDocucnt = updatedNewDocId
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub


    Private Sub mrusim_filename_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles mrusim_filename.GotFocus
        Try
            ' Only in zone OCR mode is the filename box recorded as focusedcontrol.
            If blnZoneOCR = True Then
                focusedcontrol = sender
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub mrusim_filename_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mrusim_filename.KeyPress
        Try
            ' KeyPress fires before the pressed key reaches the box, so the flag reflects the text
            ' as it was before this key; Validating clears it again when the box ends up empty.
            If mrusim_filename.Text.Trim <> "" Then
                blnuseraddedname = True
            Else
                blnuseraddedname = False
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub mrusim_filename_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mrusim_filename.Validating
        Dim drow As DataRow
        Dim arr As New ArrayList
        Try
            If mrusim_filename.Text.Trim = "" Then
                blnuseraddedname = False
            End If

            ' Runs on every validation, whether the box is empty or not.
            Update_Dtfilename(mrusim_filename)
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any edit puts the buttons back into search state: button 0 visible and tagged "Search",
    ''' button 1 hidden. A completed search swaps them.
    ''' </summary>
    Private Sub mruSrchFldr_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mruSrchFldr.EditValueChanged
        Try
            If mruSrchFldr.Properties.Buttons.Count > 0 Then
                mruSrchFldr.Properties.Buttons(0).Visible = True
                mruSrchFldr.Properties.Buttons(0).Tag = "Search"
                mruSrchFldr.Properties.Buttons(1).Visible = False
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub mruSrchFldr_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles mruSrchFldr.GotFocus, mruSrchFldr.Click
        Try
            ' "Folder Search" in grey is a placeholder. It is removed on focus, or on a click (after
            ' Clear the box keeps the focus), so it is never searched for.
            If mruSrchFldr.ForeColor = Color.LightGray Or mruSrchFldr.Text = "Folder Search" Then
                mruSrchFldr.Text = ""
                ' Regular black text replaces the italic grey placeholder style that Leave
                ' applies.
                mruSrchFldr.Font = New System.Drawing.Font("Verdana", 8.25, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                mruSrchFldr.ForeColor = System.Drawing.Color.Black
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub mruSrchFldr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles mruSrchFldr.Leave
        Try
            ' An empty box gets the placeholder text back in italic light grey, which GotFocus and
            ' the search handlers look for.
            If mruSrchFldr.Text.Trim = "" Then
                mruSrchFldr.Font = New System.Drawing.Font("Verdana", 8.25, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                mruSrchFldr.ForeColor = Color.LightGray
                mruSrchFldr.Text = "Folder Search"

            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub mruSrchFldr_ButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles mruSrchFldr.ButtonClick
        Try
            Dim strSrchFl As String
            Dim tpsearch As String
            ' Button 0 runs the search; any other button closes the search result tree.
            If e.Button Is mruSrchFldr.Properties.Buttons(0) Then
                If Not mruSrchFldr.Text.Trim = "" And Not mruSrchFldr.Text = "Folder Search" Then
                    tpsearch = mruSrchFldr.Text.Trim
                    ' When Checkstring returns True for these characters, a message listing them
                    ' is shown and no search runs.
                    If Checkstring(tpsearch, "/\:?|<>" & Chr(34)) Then
                        XtraMessageBox.Show(objMain, Message("A140") & "' / \ : ? | < > " & Chr(34), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                    Update_DtFolderSearch(mruSrchFldr)
                    ' The pattern follows SQL LIKE rules: "*.*" matches everything as "%", any "*"
                    ' becomes "%" so "inv*" gives "inv%", and text with no star is wrapped, so
                    ' "tax" gives "%tax%". Each "?" then becomes "_", a single-character match.
                    If mruSrchFldr.Text.Trim = "*.*" Then
                        strSrchFl = "%"
                    ElseIf mruSrchFldr.Text.Trim.Contains("*") Then
                        strSrchFl = mruSrchFldr.Text.Trim.Replace("*", "%")
                    Else
                        strSrchFl = "%" & mruSrchFldr.Text.Trim & "%"
                    End If
                    strSrchFl = Replace(strSrchFl, "?", "_")
                    'replacing special sql characters in the input boxes.
                    ReplaceSpecialSQLCharacters(strSrchFl)
                    FillTreeSearch(strSrchFl)
                    ' The result tree takes the place of the location tree; DoEvents lets it paint
                    ' before the popup closes.
                    trvtop.Visible = True
                    trvLocation.Visible = False
                    Windows.Forms.Application.DoEvents()

                    mruSrchFldr.ClosePopup()

                    ' Button 0 becomes "Clear" and is hidden while button 1 is shown; pressing
                    ' button 1 reaches the Else branch and closes the search tree.
                    mruSrchFldr.Properties.Buttons(0).Tag = "Clear"
                    mruSrchFldr.Properties.Buttons(0).Visible = False
                    mruSrchFldr.Properties.Buttons(1).Visible = True
                End If
            Else
                CloseFolderSearchTree()
            End If

            ' If the placeholder text ever ends up in the MRU list, its first occurrence is
            ' removed so it is not offered as a past search.
            For index As Int16 = 0 To (mruSrchFldr.Properties.Items.Count - 1)
                If mruSrchFldr.Properties.Items(index) = "Folder Search" Then
                    mruSrchFldr.Properties.Items.Remove("Folder Search")
                    Exit For
                End If

            Next
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Enter behaves like the buttons. While button 0 is visible it runs the same search as the
    ''' button and also brings the result tree to the front; while it is hidden, a result tree is
    ''' showing and Enter closes it. Other keys only run the placeholder cleanup at the end.
    ''' </summary>
    Private Sub mruSrchFldr_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles mruSrchFldr.KeyPress
        Dim strSrchFl As String = ""

        Try
            If e.KeyChar = ControlChars.Cr Then
                If mruSrchFldr.Properties.Buttons(0).Visible Then
                    If Not mruSrchFldr.Text.Trim = "" And Not mruSrchFldr.Text = "Folder Search" Then
                        Dim tpsearch As String
                        tpsearch = mruSrchFldr.Text.Trim
                        If Checkstring(tpsearch, "/\:?|<>" & Chr(34)) Then
                            XtraMessageBox.Show(objMain, Message("A140") & "' / \ : ? | < > " & Chr(34), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        Update_DtFolderSearch(mruSrchFldr)
                        If mruSrchFldr.Text.Trim = "*.*" Then
                            strSrchFl = "%"
                        ElseIf mruSrchFldr.Text.Trim.Contains("*") Then
                            strSrchFl = mruSrchFldr.Text.Trim.Replace("*", "%")
                        Else
                            strSrchFl = "%" & mruSrchFldr.Text.Trim & "%"
                        End If
                        strSrchFl = Replace(strSrchFl, "?", "_")
                        'replacing special sql characters in the input boxes.
                        ReplaceSpecialSQLCharacters(strSrchFl)
                        FillTreeSearch(strSrchFl)
                        trvtop.Visible = True
                        trvLocation.Visible = False
                        trvtop.BringToFront()
                        Windows.Forms.Application.DoEvents()
                        mruSrchFldr.ClosePopup()

                        mruSrchFldr.Properties.Buttons(0).Tag = "Clear"
                        mruSrchFldr.Properties.Buttons(0).Visible = False
                        mruSrchFldr.Properties.Buttons(1).Visible = True
                    End If
                Else
                    CloseFolderSearchTree()

                End If
            End If
            For index As Int16 = 0 To (mruSrchFldr.Properties.Items.Count - 1)
                If mruSrchFldr.Properties.Items(index) = "Folder Search" Then
                    mruSrchFldr.Properties.Items.Remove("Folder Search")
                    Exit For
                End If
            Next
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try

    End Sub

    Public Function GetIconIDX(ByVal ext As String) As Integer
        Try
            ' Mode 0, document type 0 and no link leave the key as the bare extension.
            Return GetIconIDX(ext, 0, 0, False)
        Catch ex As Exception
            ' On an exception the error is logged and the function returns Integer's default, 0.
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Function
    ''' <summary>
    ''' The key is built in stages. A blank extension becomes "Dirgh". Mode 1 appends "Me", mode 2
    ''' appends "Others", and a link then appends N, M or O. chkmode is renumbered so the later
    ''' checks take the right branch; it is not returned. Example: "pdf", mode 1, type 0, link gives
    ''' "pdfMeM".
    ''' </summary>
    Public Function GetIconIDX(ByVal ext As String, ByVal chkmode As Integer, ByVal DocType As Short, ByVal blnIsLink As Boolean) As Integer
        Try
            Dim KeyName As String
            Dim idx As Integer = -1
            If ext.Trim = "" Then
                ext = "Dirgh"
            End If
            KeyName = ext
            If chkmode = 0 Then
            ElseIf chkmode = 1 Then
                KeyName = KeyName & "Me"
            ElseIf chkmode = 2 Then
                KeyName = KeyName & "Others"
            End If
            If blnIsLink Then
                If chkmode = 0 Then
                    KeyName = KeyName & "N"
                    chkmode = 3
                ElseIf chkmode = 1 Then
                    KeyName = KeyName & "M"
                    chkmode = 4
                ElseIf chkmode = 2 Then
                    KeyName = KeyName & "O"
                    chkmode = 5
                End If
            End If

            If DocType = 0 Then
            ElseIf DocType = 1 Then ''GD
                ' Type 1 discards the extension and uses RN, RNMe or RNOthers. It goes by the
                ' renumbered mode, so a link adds N, M or O again; mode 2 with a link gives
                ' "RNOthersO".
                If chkmode = 0 Or chkmode = 3 Then
                    KeyName = "RN"
                    chkmode = 6
                ElseIf chkmode = 1 Or chkmode = 4 Then
                    KeyName = "RNMe"
                    chkmode = 7
                ElseIf chkmode = 2 Or chkmode = 5 Then
                    KeyName = "RNOthers"
                    chkmode = 8
                End If
                If blnIsLink Then
                    If chkmode = 0 Or chkmode = 6 Then
                        KeyName = KeyName & "N"
                        chkmode = 9
                    ElseIf chkmode = 1 Or chkmode = 7 Then
                        KeyName = KeyName & "M"
                        chkmode = 10
                    ElseIf chkmode = 2 Or chkmode = 8 Then
                        KeyName = KeyName & "O"
                        chkmode = 11
                    End If
                End If
            ElseIf DocType = 2 Then 'R10
                ' Type 2 ignores mode and link; "pdf" gives "pdfR10".
                KeyName = ext & "R10"
                chkmode = 12
            End If
            ' New keys are appended, so a key's index is its first-insertion position and stays
            ' stable while the list is not reordered; the first key added to an empty list gets 0.
            idx = IconArrayMain.IndexOf(KeyName)
            If idx = -1 Then
                IconArrayMain.Add(KeyName)
                idx = IconArrayMain.IndexOf(KeyName)
            End If
            Return idx
        Catch ex As Exception
            ' On an exception the error is logged and the function falls through, returning
            ' Integer's default, 0.
            WriteLogError(LogLocation.Client, ex)
        End Try

    End Function

End Class
