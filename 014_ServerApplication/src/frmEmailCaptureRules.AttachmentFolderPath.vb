' Resolves a backslash-separated attachment folder path typed into the browse box against the
' FOLDERSTRUCTURE hierarchy, and stores both the typed text and a matching chain of folder ids in
' form fields. It also refreshes the attachment profile lookup for the deepest folder that
' resolves. When the box loses focus, the root segment is checked first, then each segment is
' looked up under its parent through the FOLDEREXISTS procedure. The Enter handlers record which
' email or attachment control last had focus in shared form fields. The tab control's key handler
' marks Ctrl and Tab as handled.
Imports System.IO
Imports dvapp
Imports GalbeRio
Imports DevExpress.XtraEditors
Imports DVAttachments
Imports DVEmail
Imports System.Runtime.InteropServices
Imports DevExpress.XtraEditors.Controls
Imports System.Linq
Imports DevExpress.XtraEditors.Repository
Imports GalbeRio.ModMain
Imports DVListExport

Partial Public Class frmEmailCaptureRules
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub btnAttachmentBrowse_LostFocus(sender As System.Object, e As System.EventArgs) Handles btnAttachmentBrowse.LostFocus
        Dim count As Integer
        Dim currfolder As String
        Dim parentFolder As String
        parentFolder = ""
        Try
            ' Leaving the box without changing the text skips the database lookups and keeps the
            ' current folder ids and profile selection.
            If previousattachLocation.ToString = btnAttachmentBrowse.Text.Trim.ToString Then
                Exit Sub
            End If

            If Not String.IsNullOrEmpty(btnAttachmentBrowse.Text.Trim) Then
                ' Only the first segment is checked here, and only against top-level folders (no
                ' FOLDERHEADER). An unknown root clears the box and returns focus to it before any
                ' per-segment resolution starts.
                Dim ftemp As String = btnAttachmentBrowse.Text.Trim.ToString.Split("\").First.ToString

                count = objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERNAME='" & ftemp.Replace("'", "''") & "' AND FOLDERHEADER IS NULL", False)

                If count <= 0 Then
                    Me.btnAttachmentBrowse.Text = ""
                    Me.btnAttachmentBrowse.Select()
                    XtraMessageBox.Show(Message("EM26"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                ' A lone root name such as "Root" becomes "Root\", so the split below still yields
                ' the root as segment zero.
                If Not btnAttachmentBrowse.Text.ToString.Contains("\") Then
                    btnAttachmentBrowse.Text = btnAttachmentBrowse.Text + "\"
                End If
                ' Anything from the first "<" onward is dropped before splitting, so only the text
                ' before it is resolved as folder names.
                Dim folderArray As String() = btnAttachmentBrowse.Text.Trim.Split("<").First.ToString.Split("\").ToArray

                Dim params As New ArrayList
                Dim paramValues As New ArrayList
                Dim sptypes As New ArrayList
                Dim paramSizes As New ArrayList

                ' Each segment is resolved under the id returned for the previous one, so the
                ' lookups must run in path order. The loop stops at the first name that
                ' FOLDEREXISTS does not return, leaving attachFolderId holding only the ids
                ' resolved up to that point.
                For s = 0 To folderArray.Count - 1
                    If Not String.IsNullOrWhiteSpace(folderArray(s).ToString) Then
                        currfolder = folderArray(s)

                        arrParam = New ArrayList
                        arrValue = New ArrayList

                        params = New ArrayList
                        paramValues = New ArrayList
                        sptypes = New ArrayList
                        paramSizes = New ArrayList

                        arrParam.Add("FOLDERNAME")
                        arrValue.Add(currfolder)

                        params.Add(1)
                        sptypes.Add(SqlDbType.NVarChar)
                        paramSizes.Add(255)

                        ' Segment zero is matched with a null FOLDERHEADER (a root folder), and
                        ' its id starts attachFolderId. Later segments use the previous id as
                        ' their header, and their ids are appended after a backslash.
                        If s = 0 Then
                            arrParam.Add("FOLDERHEADER")
                            arrValue.Add(DBNull.Value)

                            params.Add(1)
                            sptypes.Add(SqlDbType.Char)
                            paramSizes.Add(10)

                            parentFolder = objDB.storeProcedureScalar("DBO.[FOLDEREXISTS]", arrParam, arrValue, params, paramValues, sptypes, paramSizes).ToString
                            If String.IsNullOrEmpty(parentFolder) Then
                                Exit For
                            Else
                                attachFolderId = parentFolder
                            End If
                        Else
                            arrParam.Add("FOLDERHEADER")
                            arrValue.Add(parentFolder)

                            params.Add(1)
                            sptypes.Add(SqlDbType.Char)
                            paramSizes.Add(10)

                            parentFolder = objDB.storeProcedureScalar("DBO.[FOLDEREXISTS]", arrParam, arrValue, params, paramValues, sptypes, paramSizes).ToString
                            If String.IsNullOrEmpty(parentFolder) Then
                                Exit For
                            Else
                                attachFolderId = attachFolderId & "\" & parentFolder
                            End If
                        End If

                        arrParam.Clear()
                        arrValue.Clear()

                        params.Clear()
                        paramValues.Clear()
                        sptypes.Clear()
                        paramSizes.Clear()
                    End If
                Next
                attachFolderName = btnAttachmentBrowse.Text.Trim

                ' An empty id chain means no folder resolved at all, so the same message as an
                ' unknown root is shown and the profile lookup is left untouched.
                If String.IsNullOrEmpty(attachFolderId) Then
                    XtraMessageBox.Show(Message("EM26"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.btnAttachmentBrowse.Select()
                    Exit Sub
                End If

                ' The last element of the id chain is the deepest resolved folder, and its id is
                ' what fillLookupdata receives together with the profile lookup.
                Dim folderPath As String = attachFolderId.Split("\").Last.ToString

                Dim folderName As String = Path.GetFileName(folderPath)
                fillLookupdata(folderName, lkpattachmen_fil)

                ' The lookup's DataSource is then read back as a DataTable, and the email capture
                ' profile is added to it if the rows do not already contain it.
                Dim Dt As DataTable = lkpattachmen_fil.Properties.DataSource
                Dim Isexist As Boolean = False
                For i = 0 To Dt.Rows.Count - 1
                    If Dt.Rows(i).Item("PROFILENAME") = My.Resources.EmailCapture_EmailProfile Then
                        Isexist = True
                        Exit For
                    End If
                Next
                If Isexist = False Then
                    Dim dr As DataRow = Dt.NewRow
                    dr("PROFILEID") = objDB.cmdExecuteScalar("SELECT PROFILEID FROM PROFILE WHERE PROFILENAME ='" & My.Resources.EmailCapture_EmailProfile & " '", False)
                    dr("DEFAULTPROFILE") = False
                    dr("PROFILENAME") = My.Resources.EmailCapture_EmailProfile
                    dr("PROFILEDESC") = "General Email Attributes"
                    Dt.Rows.Add(dr)
                End If
                ' The dropdown shows at most seven rows. For example, 3 profiles give 3 rows and
                ' 10 profiles give 7.
                Dim Drpno As Integer = Dt.Rows.Count
                If Drpno < 7 Then
                    lkpattachmen_fil.Properties.DropDownRows = Drpno
                Else
                    lkpattachmen_fil.Properties.DropDownRows = 7
                End If
                ' In add mode the email capture profile is preselected. Otherwise the current
                ' selection is kept only if it is one of the folder's template profiles or the
                ' email profile. If not, the first row flagged DEFAULTPROFILE with a non-empty id
                ' is chosen, or nothing if there is none.
                If rmode = RuleOpenMode.ADD Then
                    Dim result = (From n In Dt
                                  Where n("PROFILENAME") = My.Resources.EmailCapture_EmailProfile.Replace("'", "''")).Select(Function(n) n)
                    Dim proId As String
                    If result.Count > 0 Then
                        proId = result.First.Item("PROFILEID")
                    Else
                        proId = ""
                    End If
                    lkpattachmen_fil.EditValue = proId
                Else
                    Dim path2 As String = attachFolderId.Split("\").Last.ToString
                    ' The template profiles are those whose PROFTEMPID equals the PROFILEID stored
                    ' on the deepest resolved folder. The email profile id is appended to this
                    ' table only for the membership check.
                    Dim dt1 As DataTable = objDB.cmdDataTable("SELECT PROFILEID FROM PROFILETEMPLATE WHERE PROFTEMPID = (SELECT PROFILEID FROM FOLDERSTRUCTURE WHERE FOLDERID='" & path2.Replace("'", "''") & "')")
                    Dim Isexist1 As Boolean = False
                    Dim dr1 As DataRow = dt1.NewRow
                    dr1("PROFILEID") = objDB.cmdExecuteScalar("SELECT PROFILEID FROM PROFILE WHERE PROFILENAME ='" & My.Resources.EmailCapture_EmailProfile & " '", False)
                    dt1.Rows.Add(dr1)
                    For i = 0 To dt1.Rows.Count - 1
                        If dt1.Rows(i).Item("PROFILEID") = lkpattachmen_fil.EditValue Then
                            Isexist1 = True
                        End If
                    Next
                    If Not Isexist1 Then
                        Dim result = (From n In Dt
                                      Where n("DEFAULTPROFILE") = "True" And n("PROFILEID") <> ""
                                      ).Select(Function(n) n)
                        Dim proId As String
                        If result.Count > 0 Then
                            proId = result.First.Item("PROFILEID")
                        Else
                            proId = ""
                        End If
                        lkpattachmen_fil.EditValue = proId
                    End If
                End If
                pathEmailSave = emailFolderName
                ' This rebuilds attachFolderId from the non-blank typed segments. Resolved
                ' positions take their folder id, the first unresolved name is preceded by "♠\",
                ' and further names follow after "\".
                Dim arrFolderCompare As String() = attachFolderId.Split("\").ToArray
                Dim arrFolderCompare2 As String() = btnAttachmentBrowse.Text.Split("\").Where(Function(seg) Not String.IsNullOrWhiteSpace(seg)).ToArray
                Dim len As Integer = arrFolderCompare.Count
                ' For example, text "Root\Sub\New\" with resolved ids "R1\S2" gives len 2 and
                ' segments Root, Sub, New. The result is "R1\S2♠\New".
                For cf2 = 0 To arrFolderCompare2.Count - 1
                    If cf2 < len Then
                        If cf2 = 0 Then
                            attachFolderId = arrFolderCompare(cf2)
                        Else
                            attachFolderId = attachFolderId & "\" & arrFolderCompare(cf2)
                        End If
                    Else
                        If cf2 = len Then
                            attachFolderId = attachFolderId & "♠\" & arrFolderCompare2(cf2)
                        Else
                            attachFolderId = attachFolderId & "\" & arrFolderCompare2(cf2)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any exception is written to the server log, and it is only shown to the user when
            ' show_error is set.
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' The name of the email control entered last is kept in previousEmailFocus for use elsewhere
    ''' in the form.
    ''' </summary>
    Private Sub btnEmailPDF_Enter(sender As System.Object, e As System.EventArgs) Handles btnEmailPDF.Enter
        Try
            previousEmailFocus = sender.Name
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub txtFilename_Enter(sender As System.Object, e As System.EventArgs) Handles txtFilename.Enter
        Try
            previousEmailFocus = sender.Name
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Both attachment controls write to previousAtchFocus, so it holds whichever of them was
    ''' entered most recently.
    ''' </summary>
    Private Sub btnAttachmentBrowse_Enter(sender As System.Object, e As System.EventArgs) Handles btnAttachmentBrowse.Enter
        Try
            previousAtchFocus = sender.Name
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub txtAttachmentName_Enter(sender As System.Object, e As System.EventArgs) Handles txtAttachmentName.Enter
        Try
            previousAtchFocus = sender.Name
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub tcCaptureRules_KeyDown(sender As Object, e As KeyEventArgs) Handles tcCaptureRules.KeyDown
        Try
            ' Marking Ctrl and Tab key-downs as handled stops the tab control from acting on those
            ' keys itself, such as switching pages with Ctrl+Tab.
            If e.KeyCode = Keys.ControlKey Or e.KeyCode = Keys.Tab Then
                e.Handled = True
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub


End Class
