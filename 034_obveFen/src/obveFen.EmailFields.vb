' Handles the e-mail fields of the obveFen control. Recipient lists are checked entry by entry,
' and "<<...>>" placeholders are allowed. Placeholder text is converted between property names and
' property IDs through the PROPERTIES table reached by objDB. Attachments are rows of the
' layoutIcon grid: klAttachOther_Click adds vault documents after filtering them and resolving
' links, and the Delete key removes selected rows, recording their file names in
' EventRemoveDocList. The Enter handlers keep the last entered field in previousFocus, the
' rule-tab checkbox loads the chosen profile's non-date properties into a lookup, and every member
' catches its own exceptions and logs them by _controlUseAt.
Imports DevExpress.XtraEditors
Imports System.Text.RegularExpressions
Imports OpenVault
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.Data
Imports Microsoft.Win32
Imports System.Drawing.Color
Imports System.Drawing.Drawing2D
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Columns
Imports dvAttachment
Imports DevExpress.XtraEditors.ImageGallery
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.Utils
Imports System.Data
Imports System.Data.SqlClient
Imports System.Threading.Tasks
Imports JalraVex
Imports GalbeRio

Partial Public Class obveFen
    Inherits System.Windows.Forms.UserControl

    Private Function validateEmail(ByVal EString As String) As Boolean
        Try
            Dim email As String() = EString.Split(","c).ToArray
            For i As Integer = 0 To email.Count - 1
                If Not (email(i).Trim().StartsWith("<<") And email(i).Trim().EndsWith(">>")) Then
                    ' The first failing entry ends the check, so later entries are not examined.
                    If Regex.Match(email(i).Trim().ToString(), "^([\w-]+\.)*?[\w-]+@[\w-]+\.([\w-]+\.)*?[\w]+$").Success = False Then
                        Return False
                    End If
                End If
            Next
            Return True
        Catch ex As Exception
            ' Errors go to the client or server log according to _controlUseAt; with any other
            ' value nothing is logged.
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Function

#Region "Layout View"

    ''' <summary>
    ''' The Delete key on the attachment grid is routed to RemoveAttachment, which asks for
    ''' confirmation itself.
    ''' </summary>
    Private Sub layoutIcon_KeyDown(sender As Object, e As KeyEventArgs) Handles layoutIcon.KeyDown
        If e.KeyCode = Keys.Delete Then
            Try
                Me.RemoveAttachment()
            Catch ex As Exception
                If _controlUseAt = UseAt.Client Then
                    WriteLogError(LogLocation.Client, ex)
                ElseIf _controlUseAt = UseAt.Server Then
                    WriteLogError(LogLocation.Server, ex)
                End If
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Removes every selected attachment row after a Yes/No confirmation, and removes nothing when
    ''' no row is selected or the answer is No.
    ''' </summary>
    Private Sub RemoveAttachment()
        Try
            If layoutIcon.SelectedRowsCount > 0 Then
                Dim result As Windows.Forms.DialogResult = XtraMessageBox.Show(Me, "Are you sure you want to delete attachment?", strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If result = DialogResult.Yes Then
                    ' Walks rows from last to first so that deleting row i does not shift rows
                    ' still to be visited. For example, with rows 0–3 and rows 1 and 3 selected,
                    ' row 3 goes first and row 1 keeps its index. The index is an Int16, so a row
                    ' count above 32767 throws in the cast and lands in the catch.
                    For i As Int16 = CType(layoutIcon.RowCount - 1, Int16) To 0 Step -1
                        If layoutIcon.IsRowSelected(i) Then
                            ' FILENAME is read before DeleteRow, because afterwards index i would
                            ' point at a different row; the name is queued in the shared
                            ' EventRemoveDocList.
                            EventRemoveDocList.Add(layoutIcon.GetRowCellValue(i, "FILENAME"))
                            layoutIcon.DeleteRow(i)
                        End If
                    Next

                End If

            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

#End Region

#Region "Child control entered"

    ''' <summary>
    ''' Each Enter handler stores the entered control in the shared previousFocus, so it holds
    ''' whichever of these fields was entered last.
    ''' </summary>
    Private Sub txtFromName_Enter(sender As Object, e As EventArgs) Handles txtFromName.Enter
        Try
            previousFocus = sender
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub txtFromEmail_Enter(sender As Object, e As EventArgs) Handles txtFromEmail.Enter
        Try
            previousFocus = sender
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub txtTo_Enter(sender As Object, e As EventArgs) Handles txtTo.Enter
        Try
            previousFocus = sender
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub txtCc_Enter(sender As Object, e As EventArgs) Handles txtCc.Enter
        Try
            previousFocus = sender
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub txtBcc_Enter(sender As Object, e As EventArgs) Handles txtBcc.Enter
        Try
            previousFocus = sender
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub txtSubject_Enter(sender As Object, e As EventArgs) Handles txtSubject.Enter
        Try
            previousFocus = sender
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Has no Handles clause, so it runs only where it is attached with AddHandler; the same holds
    ''' for btnAttachment_Enter.
    ''' </summary>
    Private Sub rtxtBody_Enter(sender As Object, e As EventArgs)
        Try
            previousFocus = sender
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub btnAttachment_Enter(sender As Object, e As EventArgs)
        Try
            previousFocus = sender
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

#End Region

#Region "Defined String"
    ''' <summary>
    ''' Rewrites each "&lt;&lt;name&gt;&gt;" placeholder in s as "&lt;&lt;id&gt;&gt;" by looking the
    ''' name up in PROPERTIES.PROPERTYNAME. The text is split on "&lt;", so "Hi
    ''' &lt;&lt;Client&gt;&gt; x" gives the parts "Hi ", "" and "Client&gt;&gt; x". The first part
    ''' is copied, the empty part is skipped, and the third becomes "&lt;&lt;" &amp; id &amp;
    ''' "&gt;&gt; x". A null or empty s returns "", and an exception returns Nothing after logging.
    ''' </summary>
    Private Function getPropertyIdFromString(ByVal s As String) As String
        Try
            Dim input As String = ""
            If Not String.IsNullOrEmpty(s) Then
                Dim strarray As String() = s.Split("<"c).ToArray
                For i As Integer = 0 To strarray.Count - 1
                    If i = 0 Then
                        input = New String(strarray(i).ToArray)
                    Else
                        If Not strarray(i).ToString() = "" Then
                            Dim str As String
                            ' A part with no ">>" is an unclosed placeholder and is put back with
                            ' its "<<", so "x <<Name" stays "x <<Name".
                            If strarray(i).LastIndexOf(">>") = -1 Then
                                str = "<<" & strarray(i).ToString
                                input = input & str
                            Else
                                ' The name ends one character before the last ">", the first of
                                ' the closing pair. For "Client>> x", LastIndexOf(">") is 7, so
                                ' Substring(0, 6) gives "Client" and the tail from index 8 gives "
                                ' x".
                                Dim pname As String = strarray(i).Substring(0, strarray(i).LastIndexOf(">") - 1)
                                ' The file-folder placeholder named by this resource string is
                                ' kept by name and not looked up.
                                If pname = My.Resources.frmAutoEmail_FileFoldername Then
                                    Dim strResult As String = strarray(i).Substring((strarray(i).LastIndexOf(">") + 1), (strarray(i).Length - strarray(i).LastIndexOf(">") - 1))
                                    input = input & "<<" & pname & ">>" & strResult
                                Else
                                    Dim strResult As String = strarray(i).Substring((strarray(i).LastIndexOf(">") + 1), (strarray(i).Length - strarray(i).LastIndexOf(">") - 1))
                                    Dim pid As String = CStr(objDB.cmdExecuteScalar("SELECT PROPERTYID FROM PROPERTIES WHERE PROPERTYNAME ='" & pname.Trim().Replace("'", "''") & "'", False))
                                    ' A lookup result of "-1" leaves the name where the ID would
                                    ' go, so unknown names pass through unchanged.
                                    If pid = "-1" Then pid = pname
                                    input = input & "<<" & pid & ">>" & strResult
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            If input = Nothing Then
                input = ""
            End If

            Return input
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Reverses getPropertyIdFromString: each "&lt;&lt;id&gt;&gt;" placeholder becomes
    ''' "&lt;&lt;name&gt;&gt;" through PROPERTIES.PROPERTYID, using the same split on "&lt;" and the
    ''' same index arithmetic. For example, "&lt;&lt;12&gt;&gt; due" gives "&lt;&lt;" &amp; name
    ''' &amp; "&gt;&gt; due". The file-folder placeholder passes through, and an ID whose lookup
    ''' returns "-1" stays as the ID. An exception returns Nothing after logging.
    ''' </summary>
    Private Function getNameFromPropertyid(ByVal s As String) As String
        Dim str As String = ""
        Try
            Dim input As String = ""
            If Not String.IsNullOrEmpty(s) Then
                Dim strarray As String() = s.Split("<"c).ToArray
                For i As Integer = 0 To strarray.Count - 1
                    If i = 0 Then
                        input = strarray(i).ToString
                    Else
                        If Not strarray(i).ToString() = "" Then
                            If strarray(i).LastIndexOf(">>") = -1 Then
                                str = "<<" & strarray(i).ToString
                                input = input & str

                            Else
                                Dim ProID As String = strarray(i).Substring(0, strarray(i).LastIndexOf(">") - 1)
                                If ProID = My.Resources.frmAutoEmail_FileFoldername And Not strarray(i).LastIndexOf(">>") = -1 Then
                                    Dim strResult As String = strarray(i).Substring((strarray(i).LastIndexOf(">") + 1), (strarray(i).Length - strarray(i).LastIndexOf(">") - 1))
                                    input = input & "<<" & ProID & ">>" & strResult
                                Else
                                    Dim strResult As String = strarray(i).Substring((strarray(i).LastIndexOf(">") + 1), (strarray(i).Length - strarray(i).LastIndexOf(">") - 1))
                                    Dim pname As String
                                    pname = CStr(objDB.cmdExecuteScalar("SELECT PROPERTYNAME FROM PROPERTIES WHERE PROPERTYID ='" & ProID.Trim().Replace("'", "''") & "'", False))
                                    If pname = "-1" Then pname = ProID
                                    input = input & "<<" & pname & ">>" & strResult
                                End If
                            End If
                        End If
                    End If
                Next
            End If
            If input = Nothing Then
                input = ""
            End If
            Return input
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Function

#End Region

#Region "Button use to add property"
    ''' <summary>
    ''' A sender address may not be a placeholder. Leaving the box with text that starts with
    ''' "&lt;&lt;" raises DisplayErrorMessage with code AES17, clears the box and returns focus to
    ''' it.
    ''' </summary>
    Private Sub txtFromEmail_Leave(sender As Object, e As EventArgs) Handles txtFromEmail.Leave
        Try
            If txtFromEmail.Text.StartsWith("<<") Then
                RaiseEvent DisplayErrorMessage("AES17")
                txtFromEmail.Text = ""
                txtFromEmail.Select()
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

#End Region

#Region "Eventl Set "
    ''' <summary>
    ''' Returns the five characters starting at index 3, so "at 14:05:00" gives "14:05". A string
    ''' shorter than eight characters throws, the error is logged, and Nothing is returned.
    ''' </summary>
    Private Function getTimeFromString(ByVal time As String) As String
        Try
            Return time.Substring(3, 5)
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Function
#End Region

#Region "Insert Link"
    ''' <summary>
    ''' Lets the user pick vault documents and adds each new one to the attachment grid. Any earlier
    ''' dialog instance is disposed, and a fresh one is shown modally. After it closes, arrIDPath
    ''' and arrNamePath are read pairwise by index. With no selection, Count - 1 is -1 and the loop
    ''' body never runs.
    ''' </summary>
    Private Sub klAttachOther_Click(sender As Object, e As EventArgs) Handles klAttachOther.Click
        Dim strExists As String
        Dim strFilename As String
        Dim blnShowMessageForTaskDocument As Boolean = False
        Try
            If objOpenVault IsNot Nothing Then objOpenVault.Dispose()
            objOpenVault = New frmOpenvault(strUserID, "TASK", "", False, "*.msg", "DV", False, OpenVault.frmOpenvault.OpenVaultCallFrom.AES)
            objOpenVault.blnfile = True
            objOpenVault.Text = strDVTitleClient
            objOpenVault.btnOk.Text = My.Resources.ButtonCaptionAdd 'Add
            objOpenVault.ShowDialog()
            For i As Int16 = 0 To CType(objOpenVault.arrIDPath.Count - 1, Int16)
                ' The text after the last "\" of the ID path is the FILEID used in the CONTAINER
                ' queries.
                strFilename = objOpenVault.arrIDPath(i).ToString.Substring(objOpenVault.arrIDPath(i).ToString.LastIndexOf("\") + 1)
                ' Documents of DOCUMENTTYPE "1" are skipped. A single AES16 message is raised
                ' after the loop, however many were skipped.
                If objDB.cmdExecuteScalar("SELECT DOCUMENTTYPE FROM CONTAINER WHERE FILEID='" & strFilename.Replace("'", "''") & "'", False).ToString() = "1" Then
                    blnShowMessageForTaskDocument = True
                    Continue For
                End If
                ' A ".LNK" entry is replaced by its target. LINKTO gives the target FILEID, and
                ' GetPath's result is cut at its first ">" into an ID part, stored with a leading
                ' "\", and a name part.
                If objOpenVault.arrNamePath(i).ToString.ToUpper(Cl).EndsWith(".LNK") Then
                    strFilename = CStr(objDB.cmdExecuteScalar("SELECT LINKTO FROM CONTAINER WHERE FILEID='" & strFilename.Replace("'", "''") & "'", False))
                    strExists = GetPath(strFilename, "N")
                    objOpenVault.arrNamePath(i) = strExists.Substring(strExists.IndexOf(">") + 1)
                    objOpenVault.arrIDPath(i) = "\" & strExists.Substring(0, strExists.IndexOf(">"))
                End If
                Dim blnNameExists As Boolean = False
                ' A document already in the grid is not added again. FILEPATH is compared with the
                ' ID path both with and without its first character, so "\123" and "123" count as
                ' the same.
                For x As Int16 = 0 To layoutIcon.RowCount - 1
                    Dim filepath As String = layoutIcon.GetRowCellValue(x, "FILEPATH").ToString
                    If filepath = objOpenVault.arrIDPath(i) Or filepath = objOpenVault.arrIDPath(i).ToString.Substring(1) Then
                        blnNameExists = True
                    End If
                Next
                If blnNameExists = False Then
                    AddDocs(objOpenVault.arrNamePath(i), objOpenVault.arrIDPath(i), True)
                End If
            Next
            If blnShowMessageForTaskDocument Then
                RaiseEvent DisplayErrorMessage("AES16")
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

#End Region

#Region "Event Handler on Rule tab ckbshow event"
    ''' <summary>
    ''' Checking the box fills lkpAddIndexes with the properties of the profile chosen in
    ''' cmbRuleProfile and enables the comparison combo. Clearing the box disables and empties the
    ''' lookup, the combo and txtAddValue.
    ''' </summary>
    Private Sub ckbAdditional_CheckedChanged(sender As Object, e As EventArgs) Handles ckbAdditional.CheckedChanged
        Try
            If ckbAdditional.Checked = True Then
                lkpAddIndexes.Enabled = True
                ' The data source is cleared before the query, so the lookup is rebound to the new
                ' profile's table.
                lkpAddIndexes.Properties.DataSource = ""
                'remove type Date
                Dim dt As DataTable = objDB.cmdDataTable("SELECT PROPERTYNAME,PROPERTYID,DATATYPE FROM PROPERTIES WHERE PROPERTYID IN (SELECT PROPERTYID FROM PROFILEPROPERTIES WHERE PROFILEID='" & Convert.ToString(cmbRuleProfile.EditValue).Replace("'", "''") & "') AND DATATYPE NOT LIKE 'DATE' ORDER BY PROPERTYNAME ASC")
                ' With no wildcard, NOT LIKE 'DATE' drops only rows whose DATATYPE equals DATE
                ' under the column's collation; the rest come back ordered by name.
                lkpAddIndexes.Properties.DataSource = dt
                ' PopulateColumns must follow the binding, because the DATATYPE and PROPERTYID
                ' columns hidden next exist only after it. The ID stays the value member while
                ' only names are shown.
                lkpAddIndexes.Properties.PopulateColumns()
                lkpAddIndexes.Properties.Columns("DATATYPE").Visible = False
                lkpAddIndexes.Properties.Columns("PROPERTYID").Visible = False
                lkpAddIndexes.Properties.Columns("PROPERTYNAME").Width = 150
                lkpAddIndexes.Properties.DisplayMember = "PROPERTYNAME"
                lkpAddIndexes.Properties.ValueMember = "PROPERTYID"
                ' With at least one row, the first property by name is preselected; an empty
                ' result leaves EditValue as it was.
                If dt.Rows.Count > 0 Then lkpAddIndexes.EditValue = dt.Rows(0)("PROPERTYID").ToString()
                cmbISorISnot.Enabled = True
                cmbISorISnot.SelectedIndex = 0
            Else
                lkpAddIndexes.Enabled = False
                lkpAddIndexes.Properties.DataSource = ""
                cmbISorISnot.Enabled = False
                ' Index -1 clears the combo's selection, whereas index 0 in the checked branch
                ' picks its first entry.
                cmbISorISnot.SelectedIndex = -1
                txtAddValue.Enabled = False
                txtAddValue.EditValue = ""
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
#End Region

End Class
