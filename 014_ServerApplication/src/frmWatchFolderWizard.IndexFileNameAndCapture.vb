' Handlers for the index-file and capture steps of the watch folder wizard: they switch which
' controls can be used for each capture type and index-file choice, build the index file name
' pattern from tokens, work out a captured path from sample index data, and set a default value
' format when an index is mapped. The filename and extension boxes use a placeholder rule: the
' resource text shown in grey italic means the box is empty. Leave puts that placeholder in and
' focus takes it out. Popup menu items pass tokens through Menuclick_IndexFileFormat, which checks
' each token before adding it to txtFilename. Each handler catches its own exceptions, logs them
' with WriteLogServer and shows them only when show_error is True.
Imports Microsoft.VisualBasic
Imports System
Imports System.Data
Imports System.Data.OleDb
Imports System.IO
Imports GalbeRio
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls


Partial Friend Class frmWatchFolderWizard
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub txtFilename_GotFocus(sender As Object, e As EventArgs) Handles txtFilename.GotFocus
        Try
            ' The box is cleared if its text matches the placeholder or it is still grey, so grey
            ' styling alone marks it as holding no real value.
            If txtFilename.Text.Trim = My.Resources.Watchfolder_lblstaticIndx Or txtFilename.ForeColor = Color.LightGray Then
                txtFilename.Text = ""
                txtFilename.Font = New Font("Verdana", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                txtFilename.ForeColor = Color.Black
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
        End Try
    End Sub

    Private Sub txtFilename_Leave(sender As Object, e As EventArgs) Handles txtFilename.Leave
        Try
            ' Blank or placeholder-only text goes back to the grey italic placeholder, which is
            ' the state txtFilename_GotFocus and Menuclick_IndexFileFormat look for.
            If txtFilename.Text.Trim = My.Resources.Watchfolder_lblstaticIndx Or txtFilename.Text.Trim = "" Then
                txtFilename.Font = New Font("Verdana", 8.25, FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
                txtFilename.ForeColor = Color.LightGray
                txtFilename.Text = My.Resources.Watchfolder_lblstaticIndx
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
        End Try
    End Sub

    Private Sub rdgIndxFile_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rdgIndxFile.SelectedIndexChanged
        Try
            ' Option 2 builds the name from the image file name, so the field-name combo is
            ' disabled and the filename token menu item is enabled instead.
            If rdgIndxFile.SelectedIndex = 2 Then
                LabelControl4.Enabled = False
                cmbFieldNames.Enabled = False
                btnpopFilename.Enabled = True
                ' The default "<<Image_Filename>>" text is written only when strwfid is empty;
                ' otherwise the existing txtFilename value is kept.
                If strwfid = "" Then
                    txtFilename.Font = New Font("Verdana", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtFilename.ForeColor = Color.Black
                    txtFilename.Text = "<<Image_Filename>>"
                End If
            Else
                btnpopFilename.Enabled = False
                LabelControl4.Enabled = True
                cmbFieldNames.Enabled = True
                If strwfid = "" Then
                    ' For the other options, and only when strwfid is empty, the name shown is the
                    ' last path part of the browsed index file. For example, "C:\Samples\idx.csv"
                    ' gives "idx.csv". If nothing has been browsed, the box is left as it is.
                    If btnBrowseIndexFile.Text.Trim <> "" Then
                        txtFilename.Text = System.IO.Path.GetFileName(btnBrowseIndexFile.Text.Trim)
                        txtFilename.Font = New Font("Verdana", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                        txtFilename.ForeColor = Color.Black
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
        End Try
    End Sub
    ''' <summary>
    ''' Checks a token and adds it to the end of txtFilename. A placeholder value is wiped first, so
    ''' the token replaces it instead of being joined to it. Invalid tokens show message WF11 and
    ''' leave the box unchanged.
    ''' </summary>
    Private Function Menuclick_IndexFileFormat(ByVal str As String)
        Try
            ' Tokens longer than four characters are taken to be wrapped in two-character
            ' brackets. For example, "<<Foldername>>" has 14 characters, so Substring(2, 10)
            ' checks "Foldername".
            If str.Length > 4 Then
                Dim strTokenInner As String = str.Substring(2, str.Length - 4)
                If Checkstring(strTokenInner, "/\:?|<>""") OrElse str.Trim().StartsWith(".") Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(Message("WF11"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Function
                Else
                    If txtFilename.Text = My.Resources.Watchfolder_lblstaticIndx Then txtFilename.Text = ""
                    txtFilename.Font = New Font("Verdana", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtFilename.ForeColor = Color.Black
                    txtFilename.Text = txtFilename.Text & str
                End If
            Else
                ' Short tokens such as "*" are checked whole against the same character list.
                If Checkstring(str, "/\:?|<>""") OrElse str.Trim().StartsWith(".") Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(Message("WF11"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Function
                Else
                    If txtFilename.Text = My.Resources.Watchfolder_lblstaticIndx Then txtFilename.Text = ""
                    txtFilename.Font = New Font("Verdana", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    txtFilename.ForeColor = Color.Black
                    txtFilename.Text = txtFilename.Text & str
                End If

            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
        End Try

    End Function

    Private Sub btnpopFoldername_ItemClick(sender As Object, e As  DevExpress.XtraBars.ItemClickEventArgs) Handles btnpopFoldername.ItemClick
        Try
            ' Adds the folder name token to the index file name pattern.
            Call Menuclick_IndexFileFormat("<<Foldername>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
        End Try
    End Sub

    Private Sub btnpopClear_ItemClick(sender As Object, e As  DevExpress.XtraBars.ItemClickEventArgs) Handles btnpopClear.ItemClick
        Try
            ' Puts back the same placeholder state that txtFilename_Leave sets, so the next focus
            ' clears it.
            txtFilename.Font = New Font("Verdana", 8.25, FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
            txtFilename.ForeColor = Color.LightGray
            txtFilename.Text = My.Resources.Watchfolder_lblstaticIndx
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
        End Try
    End Sub

    Private Sub btnpopFilename_ItemClick(sender As Object, e As  DevExpress.XtraBars.ItemClickEventArgs) Handles btnpopFilename.ItemClick
        Try
            Call Menuclick_IndexFileFormat("<<Image_Filename>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
        End Try
    End Sub

    Private Sub btnpopWildcard_ItemClick(sender As Object, e As  DevExpress.XtraBars.ItemClickEventArgs) Handles btnpopWildcard.ItemClick
        Try
            Call Menuclick_IndexFileFormat("*")
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
        End Try
    End Sub

    Private Sub BarButtonItem2_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem2.ItemClick
        Try
            ' This item sends the image filename token to Menuclick_FilefolderFormat, not to the
            ' index-file formatter that btnpopFilename uses.
            Call Menuclick_FilefolderFormat("<<Image_Filename>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
        End Try
    End Sub

    Private Sub rdgCapture_Type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles rdgCapture_Type.SelectedIndexChanged
        Try
            ' Capture type 0 forces index-file option 0 and locks the option group and import
            ' checkbox. Setting SelectedIndex fires rdgIndxFile_SelectedIndexChanged if the index
            ' changes, which runs its non-filename branch.
            If rdgCapture_Type.SelectedIndex = 0 Then
                grpindxsetup.Enabled = True
                grpfilemap.Enabled = True
                rdgIndxFile.SelectedIndex = 0
                rdgIndxFile.Enabled = False
                chkImprtIndx.Enabled = False
                BarSubIndex.Enabled = True
                lkpProfile.Enabled = True
                gdIndexMapped.Enabled = True
                pnlemailmetadata.Visible = False
                grpindxsetup.Visible = True
                chkValSep.Enabled = True
                txtValSep.Enabled = True
                chkValSep.Visible = True
                txtValSep.Visible = True
            ElseIf rdgCapture_Type.SelectedIndex = 1 Then
                grpindxsetup.Enabled = True
                grpfilemap.Enabled = True
                rdgIndxFile.Enabled = True
                chkImprtIndx.Enabled = True
                BarSubIndex.Enabled = True
                lkpProfile.Enabled = True
                gdIndexMapped.Enabled = True
                grpindxsetup.Visible = True
                pnlemailmetadata.Visible = False
                chkValSep.Enabled = True
                txtValSep.Enabled = True
                chkValSep.Visible = True
                txtValSep.Visible = True
            ElseIf rdgCapture_Type.SelectedIndex = 2 Then
                grpindxsetup.Enabled = False
                grpfilemap.Enabled = False
                ' Index mapping controls stay usable only when email metadata is captured. In that
                ' case the value separator controls are hidden; when it is not captured they stay
                ' visible but disabled.
                If CHKEMAILMETADATA.Checked = True Then
                    lkpProfile.Enabled = True
                    gdIndexMapped.Enabled = True
                    BarSubIndex.Enabled = True
                    chkValSep.Visible = False
                    txtValSep.Visible = False
                Else
                    lkpProfile.Enabled = False
                    gdIndexMapped.Enabled = False
                    BarSubIndex.Enabled = False
                    chkValSep.Enabled = False
                    txtValSep.Enabled = False
                End If
                grpindxsetup.Visible = False
                pnlemailmetadata.Visible = True
            End If


        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Works out txtcapturedpath from the chosen index column's value in the first sample row,
    ''' using the watch folder path as an anchor. With no sample rows, Rows(0) throws and the error
    ''' is logged by the handler's catch.
    ''' </summary>
    Private Sub cmbFieldNames_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbFieldNames.SelectedIndexChanged
        Try
            Dim strcommonpath As String = ""
            If Not cmbFieldNames.EditValue Is Nothing AndAlso ds_sampleindex.Tables.Count > 0 Then
                Dim strSamplePath As String = ds_sampleindex.Tables(0).Rows(0).Item(cmbFieldNames.EditValue).ToString()
                Dim strwatchfolder As String = txtwatchfolderpath.Text.Trim
                ' A drive-letter watch folder is rewritten to its UNC form so it can be compared
                ' with UNC values in the sample. For example, "Z:\Inbox" with UNCPath("Z:")
                ' returning "\\srv\share" becomes "\\srv\share\Inbox". If UNCPath returns blank,
                ' the path is left as it is.
                If strwatchfolder.StartsWith("\\") = False Then
                    Dim st As String = UNCPath(Mid(strwatchfolder, 1, 2))
                    If st.Trim <> "" Then
                        strwatchfolder = st.ToString().Trim() & Mid(strwatchfolder, 3, strwatchfolder.Length())
                        ' The trailing backslash is removed only after UNC mapping. A drive path
                        ' ending in "\" keeps it, and then GetFileName returns "", which sends
                        ' control to the last Else below.
                        If strwatchfolder.EndsWith("\") Then
                            strwatchfolder = strwatchfolder.Remove(strwatchfolder.Length - 1, 1)
                        End If
                    End If
                End If

                ' The whole watch folder path found in the value is taken as the common path; the
                ' Contains check is case-sensitive.
                If strSamplePath.Contains(strwatchfolder) Then
                    strcommonpath = strwatchfolder
                Else
                    Dim fname As String = System.IO.Path.GetFileName(strwatchfolder)
                    If fname <> "" Then
                        If strSamplePath.Contains(fname) Then
                            ' For example, watch folder "\\srv\share\Inbox" and value
                            ' "D:\Export\Inbox\a.tif" give "D:\Export\Inbox". A whole folder
                            ' segment is preferred, so a longer name earlier in the path, like
                            ' "Inboxes", does not match first.
                            Dim segidx As Integer = strSamplePath.IndexOf("\" & fname & "\")
                            If segidx >= 0 Then
                                strcommonpath = strSamplePath.Substring(0, segidx + 1 + fname.Length)
                            Else
                                ' Used when the name appears only inside a longer segment, such as
                                ' "Inboxes". The cut is made right after its first occurrence.
                                strcommonpath = strSamplePath.Substring(0, strSamplePath.IndexOf(fname) + fname.Length)
                            End If
                        Else
                            ' If the folder name itself is not in the value, the watch folder's
                            ' direct subfolders are tried in order, and the path is cut after the
                            ' first one whose name appears. Listing them throws if the folder
                            ' cannot be read, and the catch logs it.
                            Dim di As New IO.DirectoryInfo(strwatchfolder)
                            Dim aryDi As IO.DirectoryInfo() = di.GetDirectories("*.*", SearchOption.TopDirectoryOnly)
                            For Each diTemp As System.IO.DirectoryInfo In aryDi
                                If strSamplePath.Contains(diTemp.Name) Then
                                    strcommonpath = strSamplePath.Substring(0, strSamplePath.IndexOf(diTemp.Name) + diTemp.Name.Length)
                                    Exit For
                                End If
                            Next
                            ' With no subfolder match, the parent directory of the sample value is
                            ' used.
                            If strcommonpath = "" Then
                                strcommonpath = System.IO.Path.GetDirectoryName(strSamplePath)
                            End If
                        End If
                    Else
                        ' Used when the watch folder path has no last segment name, for example a
                        ' drive root.
                        strcommonpath = strwatchfolder
                    End If
                End If
                txtcapturedpath.Text = strcommonpath
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
        End Try
    End Sub

    Private Sub chkMaintainFoldstruc_CheckedChanged(sender As Object, e As EventArgs) Handles chkMaintainFoldstruc.CheckedChanged
        Try
            ' The first-level folder option only means something while the folder structure is
            ' kept, so it follows that checkbox.
            chkfirstlvlfldr.Enabled = chkMaintainFoldstruc.Checked
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
        End Try
    End Sub

    Private Sub chkIndexFileRqd_CheckedChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub txtfilter_Leave(sender As Object, e As EventArgs) Handles txtfilter.Leave
        Try
            ' Same placeholder rule as txtFilename_Leave, using the file extension resource text.
            If txtfilter.Text.Trim = My.Resources.WatchFolder_FileExtension Or txtfilter.Text.Trim = "" Then
                txtfilter.Font = New Font("Verdana", 8.25, FontStyle.Italic, GraphicsUnit.Point, CType(0, Byte))
                txtfilter.ForeColor = Color.LightGray
                txtfilter.Text = My.Resources.WatchFolder_FileExtension
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
        End Try
    End Sub

    Private Sub txtfilter_GotFocus(sender As Object, e As EventArgs) Handles txtfilter.GotFocus
        Try
            ' Same clearing rule as txtFilename_GotFocus: placeholder text or grey colour counts
            ' as empty.
            If txtfilter.Text.Trim = My.Resources.WatchFolder_FileExtension Or txtfilter.ForeColor = Color.LightGray Then
                txtfilter.Text = ""
                txtfilter.Font = New Font("Verdana", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                txtfilter.ForeColor = Color.Black
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
        End Try
    End Sub

    Private Sub lkpIndexmapped_EditValueChanged(sender As Object, e As EventArgs) Handles lkpIndexmapped.EditValueChanged
        Try
            ' Commits the lookup's pending value to the grid row, so the PROPERTYID read next is
            ' the newly chosen one and not the previous one.
            gvIndexMapped.PostEditor()
            Dim propid As String = Convert.ToString(gvIndexMapped.GetRowCellValue(gvIndexMapped.FocusedRowHandle, "PROPERTYID"))
            If propid <> "" Then
                ' Single quotes are doubled so a property id holding "'" cannot break the
                ' DataTable.Select filter.
                Dim dr As DataRow() = DSTMP_copy.Tables(0).Select("PROPERTYID='" & propid.Replace("'", "''") & "'")
                ' "DV0004" is accepted even when it has no row in DSTMP_copy and is then treated
                ' as DATE. Any other id not found leaves FORMAT as it was.
                If dr.Count > 0 Or propid = "DV0004" Then
                    Dim strdatatype As String = "TEXT"
                    If dr.Count > 0 Then
                        strdatatype = dr(0).Item("DATATYPE").ToString()
                    ElseIf propid = "DV0004" Then
                        strdatatype = "DATE"
                    End If
                    ' In email metadata capture, an index named like the received-date property
                    ' gets the "yyyy-MM-dd" format before the data-type rules apply. Other indexes
                    ' follow the same data-type defaults as the non-email branch.
                    If rdgCapture_Type.SelectedIndex = 2 And CHKEMAILMETADATA.Checked = True Then
                        If gvIndexMapped.GetFocusedRowCellValue("MAPPEDINDEXNAME").ToString() = My.Resources.Prop_Received Then
                            gvIndexMapped.SetFocusedRowCellValue("FORMAT", "yyyy-MM-dd")
                        ElseIf strdatatype.ToString().ToUpper(Cl_En) = "DATE" Then
                            gvIndexMapped.SetFocusedRowCellValue("FORMAT", "MM/dd/yyyy")
                        ElseIf strdatatype.ToString().ToUpper(Cl_En) = "NUMERIC" Then
                            gvIndexMapped.SetFocusedRowCellValue("FORMAT", ". as decimal")
                        Else
                            gvIndexMapped.SetFocusedRowCellValue("FORMAT", "")
                        End If
                    Else
                        If strdatatype.ToString().ToUpper(Cl_En) = "DATE" Then
                            gvIndexMapped.SetFocusedRowCellValue("FORMAT", "MM/dd/yyyy")
                        ElseIf strdatatype.ToString().ToUpper(Cl_En) = "NUMERIC" Then
                            gvIndexMapped.SetFocusedRowCellValue("FORMAT", ". as decimal")
                        Else
                            gvIndexMapped.SetFocusedRowCellValue("FORMAT", "")
                        End If
                    End If
                End If
            Else
                ' Clearing the mapping also clears the row's format.
                gvIndexMapped.SetFocusedRowCellValue("FORMAT", "")
            End If
            ' The index submenu is rebuilt after every mapping change, including when the property
            ' is cleared.
            Call addmenus_BarSubIndex()
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error = True Then MsgBox(ex.ToString())
        End Try
    End Sub

End Class
