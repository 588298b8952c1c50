' Keeps a form's file-name, description and note editors, and the tree node and dataset rows
' behind the focused item, in step with edits to profile property values. When a property changes,
' PropProf_PropValChanged looks up which of FLNAME, FLDESC and FLNOTE in PropProf.dtProfPropMap
' use that property. For each one it asks PropProf to regenerate the value and writes the result
' into txtfilename, txtDesc or txtNotes. A name change is also pushed into trvAdd's focused node
' and the SOURCE table of dsTree. When PropProf.dtExt_prop has rows, the same regeneration also
' runs for extended properties whose DEPENDENTON mentions the edited property. The remaining
' methods fill the flag and workflow pickers and check a typed file name against the extension of
' PropProf.FileName. Several fields are set here for the rest of the form: blnpropvalchngd,
' blndescchngd and blnNameUpdated.
Imports System.IO
Imports System.Windows.Forms.ListView
Imports System.Windows.Forms
Imports JalraVex
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports GalbeRio

Partial Public Class frmAddFileFolder
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Raised by PropProf for the edited grid row irow; only the PROPERTYID of that row is used, so
    ''' col and value are ignored. The two branches differ mainly in how the DIR paths of other rows
    ''' are rewritten after a rename.
    ''' </summary>
    Private Sub PropProf_PropValChanged(ByVal irow As Integer, ByVal col As DevExpress.XtraGrid.Columns.GridColumn, ByVal value As Object) Handles PropProf.PropValChanged
        Try
            ' Set first, so the form records that a property was edited even when no mapping
            ' applies or an exception follows.
            blnpropvalchngd = True

            ' With no extended properties there are no dependent properties to rerun, so only the
            ' direct FORMAT mappings are checked.
            If PropProf.dtExt_prop.Rows.Count = 0 Then
                Dim key As String = PropProf.gvProfile.GetRowCellValue(irow, "PROPERTYID")
                '    IF PROFPROP IS MAPPED WITH FILENAME THEN SET FILENAME ACCORDING TO PROFILEPROPMAPPING
                If PropProf.dtProfPropMap.Select("MAPPEDTO='FLNAME'").Length > 0 Then
                    ' Only the first FLNAME mapping row is consulted, and Contains is a substring
                    ' test: a PROPERTYID of "1" also matches a FORMAT that contains "12".
                    If PropProf.dtProfPropMap.Select("MAPPEDTO='FLNAME'")(0)("FORMAT").ToString.Contains(key) Then
                        ' Captured before txtfilename is overwritten, because the old name is what
                        ' gets located and swapped inside the DIR strings below.
                        Dim oldFileName As String = txtfilename.Text
                        ' GetExtension keeps the dot, e.g. "C:\in\scan.pdf" gives ".pdf"; a PATH
                        ' without an extension gives "".
                        Dim strExt As String = IO.Path.GetExtension(trvAdd.FocusedNode("PATH").ToString())
                        Dim strval As String = ""

                        ' EF and F items pass an empty second argument to SetMappedFileName; every
                        ' other item type passes the extension of its PATH.
                        If trvAdd.FocusedNode("FILEFOLDER") = "EF" Or trvAdd.FocusedNode("FILEFOLDER") = "F" Then

                            strval = PropProf.SetMappedFileName(trvAdd.FocusedNode("PATH"), "", "", Nothing)
                        Else
                            strval = PropProf.SetMappedFileName(trvAdd.FocusedNode("PATH"), strExt, "", Nothing)
                        End If

                        ' Nothing is written when the regenerated name is empty or matches the
                        ' current text after trimming, so a change that does not alter the name
                        ' leaves the tree and table untouched.
                        If strval <> "" And strval.Trim <> txtfilename.Text.Trim Then
                            txtfilename.Text = strval
                            Dim datarownewname As String = String.Empty

                            If trvAdd.FocusedNode("FILEFOLDER") = "F" Then
                                Dim datarowToSearch As DataRow
                                Dim oldDir As String
                                ' Raised only on this folder path and reset in the Finally block,
                                ' so it stays True only while this handler renames the node and
                                ' rewrites DIR values, even if one of those steps throws.
                                blnNameUpdated = True
                                trvAdd.FocusedNode("NAME") = strval
                                ' Rows.Find searches the SOURCE table's primary key with the
                                ' node's PATH. If no row is found, the node NAME set above stays
                                ' changed but DIR is not rewritten.
                                datarowToSearch = dsTree.Tables("SOURCE").Rows.Find(trvAdd.FocusedNode("PATH"))

                                If Not datarowToSearch Is Nothing Then
                                    Dim rind As Int32 = dsTree.Tables("SOURCE").Rows.IndexOf(datarowToSearch)
                                    ' Saved before the node's DIR is replaced, so the loop below
                                    ' can still recognise rows that carry the old prefix.
                                    oldDir = trvAdd.FocusedNode("DIR").ToString()

                                    ' This branch swaps the old name with ReplaceLastOccurrence;
                                    ' the branch used when dtExt_prop has rows does the same step
                                    ' with ReplaceFirstOccurrence.
                                    trvAdd.FocusedNode("DIR") = ReplaceLastOccurrence(trvAdd.FocusedNode("DIR").ToString, oldFileName, strval)

                                    RenameNode(trvAdd.FocusedNode, oldFileName, strval)
                                    For i As Integer = 0 To dsTree.Tables("SOURCE").Rows.Count - 1
                                        ' Every row whose DIR equals oldDir, or begins with oldDir
                                        ' followed by a separator, including the focused row itself,
                                        ' gets that prefix swapped for the new DIR. For example,
                                        ' "C:\Old\a.txt" becomes "C:\New\a.txt" when oldDir is
                                        ' "C:\Old" and the new DIR is "C:\New".
                                        If dsTree.Tables("SOURCE").Rows(i)("DIR").ToString = oldDir OrElse dsTree.Tables("SOURCE").Rows(i)("DIR").ToString.StartsWith(oldDir & "\") Then
                                            ' The replacement prefix is read from the node, so
                                            ' this must run after the node's DIR was rewritten
                                            ' above; running it earlier would write the old DIR
                                            ' back.
                                            dsTree.Tables("SOURCE").Rows(i)("DIR") = ReplaceFirstOccurrence(dsTree.Tables("SOURCE").Rows(i)("DIR"), oldDir, trvAdd.FocusedNode("DIR"))
                                        End If
                                    Next
                                End If
                            ElseIf trvAdd.FocusedNode("FILEFOLDER") = "EF" Then
                                Dim datarowToSearch As DataRow
                                Dim strnewpath As String
                                ' For EF items the row and the node receive the same new DIR
                                ' string, so the table and the tree agree afterwards.
                                datarowToSearch = dsTree.Tables("SOURCE").Rows.Find(trvAdd.FocusedNode("PATH"))
                                datarowToSearch("NAME") = strval
                                strnewpath = ReplaceLastOccurrence(datarowToSearch("DIR").ToString(), oldFileName, strval)
                                datarowToSearch("DIR") = strnewpath
                                trvAdd.FocusedNode("DIR") = strnewpath
                            Else
                                ' For item types other than F and EF, only NAME in the table
                                ' changes; DIR and the tree node are left as they were.
                                Dim datarowToSearch As DataRow
                                datarowToSearch = dsTree.Tables("SOURCE").Rows.Find(trvAdd.FocusedNode("PATH"))
                                datarowToSearch("NAME") = strval
                            End If
                        End If
                    End If
                End If
                ' EOF IF PROFPROP IS MAPPED WITH FILENAME

                '    IF PROFPROP IS MAPPED WITH FILEDESC THEN SET FILEDESC ACCORDING TO PROFILEPROPMAPPING
                If PropProf.dtProfPropMap.Select("MAPPEDTO='FLDESC'").Length > 0 Then
                    ' Same first-row, substring rule as the file-name mapping, applied to the
                    ' description format.
                    If PropProf.dtProfPropMap.Select("MAPPEDTO='FLDESC'")(0)("FORMAT").ToString.Contains(key) Then
                        Dim strval As String = ""
                        ' The description is only replaced when the result is non-empty and
                        ' differs from the current text after trimming; the note mapping below
                        ' follows the same rule.
                        strval = PropProf.SetMappedFileDesc(trvAdd.FocusedNode("PATH"), "", Nothing)
                        If strval <> "" And strval.Trim <> txtDesc.Text.Trim Then
                            txtDesc.Text = strval
                        End If
                    End If
                End If
                ' ENDIF PROFPROP IS MAPPED WITH FILEDESC

                '    IF PROFPROP IS MAPPED WITH FILENOTE THEN SET FILENOTE ACCORDING TO PROFILEPROPMAPPING
                If PropProf.dtProfPropMap.Select("MAPPEDTO='FLNOTE'").Length > 0 Then
                    If PropProf.dtProfPropMap.Select("MAPPEDTO='FLNOTE'")(0)("FORMAT").ToString.Contains(key) Then
                        Dim strval As String = ""
                        strval = PropProf.SetMappedDocNotes(trvAdd.FocusedNode("PATH"), "", Nothing)
                        If strval <> "" And strval.Trim <> txtNotes.Text.Trim Then
                            txtNotes.Text = strval
                        End If
                    End If
                End If
                ' ENDIF PROFPROPERTY MAPPED WITH FILENOTE
            Else
                ' The same direct FORMAT mappings as the branch above, followed by a pass over
                ' extended properties that depend on the edited one.
                Dim key As String = PropProf.gvProfile.GetRowCellValue(irow, "PROPERTYID")
                '   PROFILE PROPERTY MAPPED WITH FILENAME THEN SET FILENAME ACCORDING TO PROFILEPROPMAPPING
                If PropProf.dtProfPropMap.Select("MAPPEDTO='FLNAME'").Length > 0 Then
                    If PropProf.dtProfPropMap.Select("MAPPEDTO='FLNAME'")(0)("FORMAT").ToString.Contains(key) Then
                        Dim oldFileName As String = txtfilename.Text
                        Dim strExt As String = IO.Path.GetExtension(trvAdd.FocusedNode("PATH").ToString())
                        Dim strval As String = ""

                        If trvAdd.FocusedNode("FILEFOLDER") = "EF" Or trvAdd.FocusedNode("FILEFOLDER") = "F" Then

                            strval = PropProf.SetMappedFileName(trvAdd.FocusedNode("PATH"), "", "", Nothing)
                        Else
                            strval = PropProf.SetMappedFileName(trvAdd.FocusedNode("PATH"), strExt, "", Nothing)
                        End If

                        If strval <> "" And strval.Trim <> txtfilename.Text.Trim Then
                            txtfilename.Text = strval

                            Dim datarownewname As String = String.Empty

                            If trvAdd.FocusedNode("FILEFOLDER") = "F" Then
                                Dim datarowToSearch As DataRow
                                Dim oldDir As String

                                datarowToSearch = dsTree.Tables("SOURCE").Rows.Find(trvAdd.FocusedNode("PATH"))

                                If Not datarowToSearch Is Nothing Then
                                    Dim rind As Int32 = dsTree.Tables("SOURCE").Rows.IndexOf(datarowToSearch)
                                    ' Unlike the first branch, the folder case here renames the
                                    ' table row and leaves the node's NAME and blnNameUpdated
                                    ' unchanged.
                                    datarowToSearch("NAME") = strval
                                    trvAdd.FocusedNode("DIR") = ReplaceFirstOccurrence(trvAdd.FocusedNode("DIR").ToString, oldFileName, strval)
                                    RenameNode(trvAdd.FocusedNode, oldFileName, strval)

                                    ' Walks forward from the focused row's index for as long as
                                    ' each row's PATH contains oldVal (case-insensitive under
                                    ' CompareMethod.Text). It stops at the first row that does not
                                    ' match, so only the run of matching rows that directly
                                    ' follows is updated. For example, with matches at indexes 4,
                                    ' 5 and 6 and none at 7, rows 4 to 6 are rewritten.
                                    Do While InStr(dsTree.Tables("SOURCE").Rows(rind)("PATH"), oldVal, CompareMethod.Text) > 0
                                        dsTree.Tables("SOURCE").Rows(rind)("DIR") = ReplaceFirstOccurrence(dsTree.Tables("SOURCE").Rows(rind)("DIR").ToString, oldFileName, strval)
                                        rind = rind + 1
                                        ' Stops the walk after the last row, so Rows(rind) is
                                        ' never read past the end of the table.
                                        If rind > dsTree.Tables("SOURCE").Rows.Count - 1 Then Exit Do
                                    Loop
                                End If

                            ElseIf trvAdd.FocusedNode("FILEFOLDER") = "EF" Then
                                Dim datarowToSearch As DataRow
                                Dim strnewpath As String
                                datarowToSearch = dsTree.Tables("SOURCE").Rows.Find(trvAdd.FocusedNode("PATH"))
                                datarowToSearch("NAME") = strval
                                strnewpath = ReplaceFirstOccurrence(datarowToSearch("DIR").ToString(), oldFileName, strval)
                                datarowToSearch("DIR") = strnewpath
                                trvAdd.FocusedNode("DIR") = strnewpath

                            Else
                                Dim datarowToSearch As DataRow
                                datarowToSearch = dsTree.Tables("SOURCE").Rows.Find(trvAdd.FocusedNode("PATH"))
                                datarowToSearch("NAME") = strval
                            End If
                        End If
                    End If
                End If
                ' ENDIF PROFILE PROPERTY MAPPED WITH FILENAME

                ' FILEDESCRIPTION MAPPED WITH PROFILE PROPERTY
                If PropProf.dtProfPropMap.Select("MAPPEDTO='FLDESC'").Length > 0 Then
                    If PropProf.dtProfPropMap.Select("MAPPEDTO='FLDESC'")(0)("FORMAT").ToString.Contains(key) Then
                        Dim strval As String = ""
                        strval = PropProf.SetMappedFileDesc(trvAdd.FocusedNode("PATH"), "", Nothing)
                        If strval <> "" And strval.Trim <> txtDesc.Text.Trim Then
                            txtDesc.Text = strval
                        End If
                    End If
                End If
                ' ENDIF PROFILE PROPERTY MAPPED WITH FILETDESC

                ' PROFILE PROPERTY MAPPED WITH FILENOTE
                If PropProf.dtProfPropMap.Select("MAPPEDTO='FLNOTE'").Length > 0 Then
                    If PropProf.dtProfPropMap.Select("MAPPEDTO='FLNOTE'")(0)("FORMAT").ToString.Contains(key) Then
                        Dim strval As String = ""
                        strval = PropProf.SetMappedDocNotes(trvAdd.FocusedNode("PATH"), "", Nothing)
                        If strval <> "" And strval.Trim <> txtNotes.Text.Trim Then
                            txtNotes.Text = strval
                        End If
                    End If
                End If
                ' ENDIF PROFPROPERTY MAPPED WITH FILENOTE

                'Filename dependent on property
                For Each dr As DataRow In PropProf.dtExt_prop.Rows
                    ' A substring test on DEPENDENTON. Each extended property that depends on the
                    ' edited one causes the name, description and note to be regenerated, without
                    ' checking any FORMAT.
                    If dr("DEPENDENTON").ToString.Contains(key) Then

                        ' Unlike the direct mapping above, any FLNAME mapping triggers
                        ' regeneration here. When several extended properties depend on the same
                        ' key, later passes usually find the name unchanged and skip the update.
                        If PropProf.dtProfPropMap.Select("MAPPEDTO='FLNAME'").Length > 0 Then
                            ' Here the old name comes from the node's NAME rather than from
                            ' txtfilename, because the direct mapping above may already have
                            ' changed the text box.
                            Dim oldFileName As String = trvAdd.FocusedNode("NAME").ToString
                            Dim strExt As String = IO.Path.GetExtension(trvAdd.FocusedNode("PATH").ToString())
                            Dim strval As String = ""

                            If trvAdd.FocusedNode("FILEFOLDER") = "EF" Or trvAdd.FocusedNode("FILEFOLDER") = "F" Then
                                strval = PropProf.SetMappedFileName(trvAdd.FocusedNode("PATH"), "", "", Nothing)
                            Else
                                strval = PropProf.SetMappedFileName(trvAdd.FocusedNode("PATH"), strExt, "", Nothing)
                            End If

                            If strval <> "" And strval.Trim <> txtfilename.Text.Trim Then
                                txtfilename.Text = strval
                                Dim datarownewname As String = String.Empty

                                If trvAdd.FocusedNode("FILEFOLDER") = "F" Then
                                    Dim datarowToSearch As DataRow
                                    Dim oldDir As String

                                    datarowToSearch = dsTree.Tables("SOURCE").Rows.Find(trvAdd.FocusedNode("PATH"))

                                    If Not datarowToSearch Is Nothing Then
                                        Dim rind As Int32 = dsTree.Tables("SOURCE").Rows.IndexOf(datarowToSearch)
                                        datarowToSearch("NAME") = strval
                                        trvAdd.FocusedNode("DIR") = ReplaceFirstOccurrence(trvAdd.FocusedNode("DIR").ToString, oldFileName, strval)
                                        RenameNode(trvAdd.FocusedNode, oldFileName, strval)

                                        ' Same forward walk as in the direct mapping: consecutive
                                        ' rows whose PATH contains oldVal get the old name swapped
                                        ' in DIR.
                                        Do While InStr(dsTree.Tables("SOURCE").Rows(rind)("PATH"), oldVal, CompareMethod.Text) > 0
                                            dsTree.Tables("SOURCE").Rows(rind)("DIR") = ReplaceFirstOccurrence(dsTree.Tables("SOURCE").Rows(rind)("DIR").ToString, oldFileName, strval)
                                            rind = rind + 1
                                            If rind > dsTree.Tables("SOURCE").Rows.Count - 1 Then Exit Do
                                        Loop
                                    End If

                                ElseIf trvAdd.FocusedNode("FILEFOLDER") = "EF" Then
                                    Dim datarowToSearch As DataRow
                                    Dim strnewpath As String
                                    datarowToSearch = dsTree.Tables("SOURCE").Rows.Find(trvAdd.FocusedNode("PATH"))
                                    datarowToSearch("NAME") = strval
                                    strnewpath = ReplaceFirstOccurrence(datarowToSearch("DIR").ToString(), oldFileName, strval)
                                    datarowToSearch("DIR") = strnewpath
                                    trvAdd.FocusedNode("DIR") = strnewpath

                                Else
                                    Dim datarowToSearch As DataRow
                                    datarowToSearch = dsTree.Tables("SOURCE").Rows.Find(trvAdd.FocusedNode("PATH"))
                                    datarowToSearch("NAME") = strval
                                End If
                            End If
                        End If

                        ' Filedescription dependent on prop
                        If PropProf.dtProfPropMap.Select("MAPPEDTO='FLDESC'").Length > 0 Then
                            ' Regenerated whenever an FLDESC mapping exists at all, since the
                            ' dependency was already established by DEPENDENTON.
                            Dim strval As String = ""
                            strval = PropProf.SetMappedFileDesc(trvAdd.FocusedNode("PATH"), "", Nothing)
                            If strval <> "" And strval.Trim <> txtDesc.Text.Trim Then
                                txtDesc.Text = strval
                            End If
                        End If

                        'doc note dependent on prop
                        If PropProf.dtProfPropMap.Select("MAPPEDTO='FLNOTE'").Length > 0 Then
                            Dim strval As String = ""
                            strval = PropProf.SetMappedDocNotes(trvAdd.FocusedNode("PATH"), "", Nothing)
                            If strval <> "" And strval.Trim <> txtNotes.Text.Trim Then
                                txtNotes.Text = strval
                            End If
                        End If

                    End If
                Next

            End If
        Catch ex As Exception
            ' Errors are written to the log and shown in a message box only when show_error is
            ' True, so a failed rename leaves whatever updates were already applied.
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        Finally
            ' Runs on success and on failure alike, so blnNameUpdated never stays True once the
            ' handler returns.
            blnNameUpdated = False
        End Try
    End Sub


    Private Sub txtDesc_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDesc.EditValueChanged
        Try
            ' Records that the description was edited, whether by the user or by the property
            ' mapping above, which also assigns txtDesc.Text.
            blndescchngd = True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the flag picker from FLAGMASTER, sorted by name without regard to case. The image
    ''' index of each entry refers to ImgFlag, which is assigned before any item is added.
    ''' </summary>
    Public Sub FillFlag()
        Try
            cmbIcon.Properties.Items.Clear()
            cmbIcon.Properties.SmallImages = ImgFlag
            Dim dtAttType As DataTable = objDB.cmdDataTable("SELECT FLAGID,FLAGIMAGEID,FLGNAME FROM FLAGMASTER ORDER BY UPPER(FLGNAME)")
            ' A leading blank entry with value -1 and image -1 lets the user choose no flag.
            cmbIcon.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem("", -1, -1)})
            For i As Integer = 0 To dtAttType.Rows.Count - 1
                ' FLGNAME is shown, FLAGID becomes the value and FLAGIMAGEID is converted to an
                ' integer image index. A null FLAGIMAGEID makes CInt throw, which the Catch logs.
                cmbIcon.Properties.Items.AddRange(New Object() {New DevExpress.XtraEditors.Controls.ImageComboBoxItem(dtAttType.Rows(i)("FLGNAME"), dtAttType.Rows(i)("FLAGID"), CInt(dtAttType.Rows(i)("FLAGIMAGEID")))})
            Next
            dtAttType.Dispose()

            ' Selects the blank entry added first, so a fresh fill starts with no flag.
            cmbIcon.Value = -1

        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.DMS, ex)
        End Try
    End Sub
    Private Sub FillWF()
        Try
            'Fill Workflow
            Dim objWF As New JalraVex.MelranexWorkflow.Workflow
            Dim dtWorkflow As DataTable
            Dim drnewrowline As DataRow
            Dim SearchFound As DataRow()
            ' Workflows are limited to those returned for the current profile and user.
            dtWorkflow = objWF.GetAvailableWorkflow(PropProf.ProfileId, strUserId)
            drnewrowline = dtWorkflow.NewRow
            drnewrowline(0) = ""
            drnewrowline(1) = ""
            ' A blank row is placed at index 0 with its first two columns set to "", so it heads
            ' the list.
            dtWorkflow.Rows.InsertAt(drnewrowline, 0)

            lkupWF.Properties.Columns.Clear()
            lkupWF.Properties.DataSource = dtWorkflow
            lkupWF.Properties.PopulateColumns()
            ' Fallback for when PopulateColumns produced no columns, so WFID and WFNAME exist
            ' before they are referenced below.
            If lkupWF.Properties.Columns.Count = 0 Then
                lkupWF.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("WFID"))
                lkupWF.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("WFNAME"))
            End If
            lkupWF.Properties.DisplayMember = "WFNAME"
            lkupWF.Properties.ValueMember = "WFID"
            ' WFID stays the value member but is hidden, so the user sees only the workflow names.
            lkupWF.Properties.Columns("WFID").Visible = False
            lkupWF.Properties.ShowHeader = False
            dtWorkflow.Dispose()
            ' Set to the same empty string that was written into the inserted row's first two
            ' columns.
            lkupWF.EditValue = ""
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.DMS, ex)
        End Try
    End Sub


    Private Sub txtFilename_EditValueChanging(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles txtfilename.EditValueChanging

    End Sub

    ''' <summary>
    ''' Runs when the file-name editor loses focus. Setting e.Cancel keeps focus in the editor until
    ''' the name passes the checks.
    ''' </summary>
    Private Sub txtFilename_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles txtfilename.Validating
        Try
            Dim strval As String = txtfilename.Text.Trim
            If Not String.IsNullOrEmpty(strval) Then
                Dim index As Integer = strval.LastIndexOf(".")
                ' Rejects names with nothing before the last dot: ".pdf" gives index 0 and an
                ' empty prefix, while "a.pdf" passes.
                If index <> -1 AndAlso strval.Substring(0, index) = "" Then
                    e.Cancel = True
                    XtraMessageBox.Show(Message("A711"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)

                    Return
                End If
            End If

            ' When Checkstring flags the name against these characters, message A62 is shown
            ' followed by the characters, and focus stays in the editor.
            If Checkstring(strval, "/\:*?<>|""") Then
                XtraMessageBox.Show(Message("A62") & vbNewLine & "\/:*?<>|"" ", strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                e.Cancel = True
                Return

            End If
            ' Strips any remaining characters the platform reports as invalid in a file name, such
            ' as control characters, and writes the cleaned text back before the next checks read
            ' it.
            Dim invalidChar As Char() = IO.Path.GetInvalidFileNameChars()
            For Each c As Char In invalidChar
                strval = strval.Replace(c, "")
            Next
            txtfilename.Text = strval
            ' An empty name is refused only while SOURCE has rows and PropProf.FileName is set;
            ' the editor is then refilled with PropProf.FileName.
            If ((txtfilename.Text.Trim).ToString = "" And dsTree.Tables("SOURCE").Rows.Count > 0) And (PropProf.FileName).ToString <> "" Then
                e.Cancel = True
                txtfilename.Text = (PropProf.FileName).ToString
                XtraMessageBox.Show(Message("A368"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)

            End If
            ' The extensions are compared in upper case with Cl_En, so "scan.PDF" against "a.pdf"
            ' is left alone. If they differ, the expected extension is appended rather than
            ' replaced: "scan" becomes "scan.pdf" and "scan.doc" becomes "scan.doc.pdf".
            If (dsTree.Tables("SOURCE").Rows.Count > 0) And (IO.Path.GetExtension(txtfilename.Text).ToUpper(Cl_En) <> IO.Path.GetExtension(PropProf.FileName).ToUpper(Cl_En)) Then 'IF EXTENSION OF FILE IS DIFFERENT
                txtfilename.Text = txtfilename.Text + IO.Path.GetExtension(PropProf.FileName) 'IF EXTENSION OF FILE IS DIFFERENT ADD EXTENSION IN LAST
            End If
        Catch ex As Exception
            WriteLogError(ModMain.LogLocation.DMS, ex)
        End Try
    End Sub

End Class
