' Turns the folder path typed into btnEmailPDF into a chain of folder IDs and picks a filing
' profile for it. It also keeps reserved characters out of btnAttachmentBrowse. When btnEmailPDF
' loses focus, the first segment is checked against top-level folders in FOLDERSTRUCTURE. Each
' segment is then resolved under its parent through the FOLDEREXISTS procedure, which builds
' emailFolderId. The deepest resolved ID feeds fillLookupdata for lkpEmailFiling, and the profile
' choice depends on rmode. The class-level fields emailFolderId, emailFolderName and pathEmailSave
' are written here, and previousemailLocation decides whether any of this runs.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraEditors.ButtonsPanelControl
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports System.IO
Imports System.Data.SqlClient
Imports DevExpress.Utils
Imports System.Drawing.Drawing2D
Imports DevExpress.Utils.Paint
Partial Public Class frmEmailCaptureRules
    Inherits DevExpress.XtraEditors.XtraForm

    Private Sub btnEmailPDF_LostFocus(sender As Object, e As System.EventArgs) Handles btnEmailPDF.LostFocus
        Dim folderpath As String
        Dim folderhead As String = ""
        Dim strDocId As String
        Try
            ' Leaving the box with the same text as previousemailLocation skips every lookup, so
            ' emailFolderId and the profile selection stay as they were.
            If (previousemailLocation.ToString() = btnEmailPDF.Text.Trim().ToString()) Then
                Exit Sub
            End If
            If (String.IsNullOrEmpty(btnEmailPDF.Text.Trim()) = False) Then
                Dim strEmailFolderName As String = btnEmailPDF.Text.Trim().ToString().Split("\").First().ToString()
                ' Only the first segment is checked, and only as a top-level folder (FOLDERHEADER
                ' IS NULL). Single quotes are doubled so the name fits inside the SQL literal. An
                ' unknown root clears the box and returns focus to it before any ID is resolved.
                If CInt(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERNAME='" & strEmailFolderName.Replace("'", "''") & "' AND FOLDERHEADER IS NULL", False)) <= 0 Then
                    btnEmailPDF.Text = ""
                    btnEmailPDF.Select()
                    XtraMessageBox.Show(Message("EM26"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                ' A bare root such as "Root" becomes "Root\", so one-level and deeper paths split
                ' on "\" the same way.
                If btnEmailPDF.Text.ToString().Contains("\") = False Then
                    btnEmailPDF.Text = btnEmailPDF.Text + "\"
                End If
                ' Text from the first "<" onward is dropped before splitting. Blank segments, such
                ' as the one after a trailing "\", are skipped in the loop.
                Dim arrEmailFolders As String() = btnEmailPDF.Text.Trim().Split("<").First().ToString().Split("\").ToArray()
                Dim arrType As Object = New ArrayList
                Dim arrOutput As Object = New ArrayList
                Dim arrList As Object = New ArrayList
                Dim arrSize As Object = New ArrayList
                For i As Integer = 0 To arrEmailFolders.Count - 1
                    If String.IsNullOrWhiteSpace(arrEmailFolders(i).ToString()) = False Then
                        folderpath = arrEmailFolders(i)
                        ' The six lists are parallel: entry k of each describes the k-th parameter
                        ' given to storeProcedureScalar. arrParam and arrValue are not declared in
                        ' this method, so they are class-level state and are replaced for each
                        ' segment.
                        arrParam = New ArrayList
                        arrValue = New ArrayList
                        arrType = New ArrayList
                        arrOutput = New ArrayList
                        arrList = New ArrayList
                        arrSize = New ArrayList
                        arrParam.Add("FOLDERNAME")
                        arrValue.Add(folderpath)
                        arrType.Add(1)
                        arrList.Add(SqlDbType.NVarChar)
                        arrSize.Add(255)
                        ' Index 0 is the root and is looked up with a null FOLDERHEADER. Each
                        ' later segment is looked up with the ID returned for the segment before
                        ' it, so the path resolves top-down, one parent at a time.
                        If i = 0 Then
                            arrParam.Add("FOLDERHEADER")
                            arrValue.Add(DBNull.Value)
                            arrType.Add(1)
                            arrList.Add(SqlDbType.Char)
                            arrSize.Add(10)
                            folderhead = objDB.storeProcedureScalar("DBO.[FOLDEREXISTS]", arrParam, arrValue, arrType, arrOutput, arrList, arrSize).ToString()
                            ' An empty result means no top-level folder of that name was found,
                            ' and resolution stops at once.
                            If (String.IsNullOrEmpty(folderhead)) Then
                                WriteLogServer("Exit")
                                Exit For
                            Else
                                ' The root's ID starts emailFolderId. Deeper IDs are appended with
                                ' "\", so root 11 and then child 22 give "11\22".
                                emailFolderId = folderhead
                            End If
                        Else
                            arrParam.Add("FOLDERHEADER")
                            arrValue.Add(folderhead)
                            arrType.Add(1)
                            arrList.Add(SqlDbType.Char)
                            arrSize.Add(10)
                            strDocId = objDB.storeProcedureScalar("DBO.[FOLDEREXISTS]", arrParam, arrValue, arrType, arrOutput, arrList, arrSize).ToString()
                            folderhead = strDocId
                            ' A missing subfolder stops resolution. For "Root\A\New\Sub" where
                            ' only Root and A exist, emailFolderId holds the two known IDs. New
                            ' and Sub are then appended as names by the rebuild below.
                            If String.IsNullOrEmpty(folderhead) Then
                                WriteLogServer("Enter")
                                Exit For
                            Else
                                emailFolderId = emailFolderId & "\" & folderhead
                            End If
                        End If

                        ' Clearing after the call leaves the lists empty between segments; the
                        ' next segment also starts with fresh lists.
                        arrParam.Clear()
                        arrValue.Clear()
                        arrType.Clear()
                        arrOutput.Clear()
                        arrList.Clear()
                        arrSize.Clear()
                    End If
                Next
                emailFolderName = btnEmailPDF.Text.Trim()

                If String.IsNullOrEmpty(emailFolderId) Then
                    XtraMessageBox.Show(Message("EM26"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    btnEmailPDF.Select()
                    Exit Sub
                End If
                ' The last "\" segment of emailFolderId is the deepest resolved folder, and its
                ' profiles fill lkpEmailFiling.
                Dim SubFolderName As String = System.IO.Path.GetFileName(emailFolderId.Split("\").Last.ToString())
                Call fillLookupdata(SubFolderName, lkpEmailFiling)
                Dim dtFilters As DataTable = lkpEmailFiling.Properties.DataSource
                Dim b_blnEmailProfile As Boolean = False

                ' Looks for the email profile by name among the rows loaded by fillLookupdata.
                For i As Integer = 0 To dtFilters.Rows.Count - 1 Step 1
                    If dtFilters.Rows(i)("PROFILENAME") = My.Resources.EmailCapture_EmailProfile Then
                        b_blnEmailProfile = True : Exit For
                    End If
                Next

                ' When it is absent, the email profile is appended and not marked default. Its
                ' PROFILEID is read from PROFILE, so the profile is still listed for this folder.
                If Not b_blnEmailProfile Then
                    Dim _newRow As DataRow = dtFilters.NewRow()
                    _newRow("PROFILEID") = objDB.cmdExecuteScalar("SELECT PROFILEID FROM PROFILE WHERE PROFILENAME ='" & My.Resources.EmailCapture_EmailProfile & " '", False)
                    _newRow("DEFAULTPROFILE") = False
                    _newRow("PROFILENAME") = My.Resources.EmailCapture_EmailProfile
                    _newRow("PROFILEDESC") = "General Email Attributes"
                    dtFilters.Rows.Add(_newRow)
                End If
                Dim filtercount As Integer = dtFilters.Rows.Count
                ' Shows at most seven rows before scrolling: 3 profiles give 3 rows, and 12 give
                ' 7.
                If filtercount < 7 Then
                    lkpEmailFiling.Properties.DropDownRows = filtercount
                Else
                    lkpEmailFiling.Properties.DropDownRows = 7
                End If
                ' A new rule preselects the email profile. If no row carries that name, the
                ' selection becomes an empty string.
                If rmode = RuleOpenMode.Add Then
                    Dim qryEmailProfile As EnumerableRowCollection(Of DataRow) = From n In dtFilters.AsEnumerable
                                                                                 Where n("PROFILENAME") = My.Resources.EmailCapture_EmailProfile.Replace("'", "''") Select n
                    Dim strEmailFilterId As String = If(qryEmailProfile.Count > 0, CStr(qryEmailProfile.First()("PROFILEID")), "")
                    lkpEmailFiling.EditValue = strEmailFilterId
                Else
                    ' An existing rule keeps its current profile only if that profile is in the
                    ' folder's profile template or is the email profile.
                    Dim id As String = emailFolderId.Split("\").Last.ToString
                    Dim IsProfileSelectFlag As Boolean = False
                    ' The template is found through FOLDERSTRUCTURE.PROFILEID of the deepest
                    ' resolved folder ID.
                    Dim dtProfTemp As DataTable = objDB.cmdDataTable("SELECT PROFILEID FROM PROFILETEMPLATE WHERE PROFTEMPID = (SELECT PROFILEID FROM FOLDERSTRUCTURE WHERE FOLDERID='" & id & "')")
                    ' The email profile's ID is added to the template rows, so keeping it counts
                    ' as a valid choice.
                    Dim _newRow As DataRow = dtProfTemp.NewRow()
                    _newRow("PROFILEID") = objDB.cmdExecuteScalar("SELECT PROFILEID FROM PROFILE WHERE PROFILENAME ='" & My.Resources.EmailCapture_EmailProfile & " '", False)
                    dtProfTemp.Rows.Add(_newRow)
                    For j As Integer = 0 To dtProfTemp.Rows.Count - 1
                        If dtProfTemp.Rows(j)("PROFILEID") = lkpEmailFiling.EditValue Then
                            IsProfileSelectFlag = True
                        End If
                    Next

                    If Not IsProfileSelectFlag Then
                        ' Otherwise the folder's default profile with a non-empty ID is selected,
                        ' or an empty string when there is none.
                        Dim qryDefProfile As EnumerableRowCollection(Of DataRow) = From n In dtFilters.AsEnumerable Where n("DEFAULTPROFILE") = "True" And n("PROFILEID") <> "" Select n
                        Dim strEmailDefProfile As String = If(qryDefProfile.Count > 0, CStr(qryDefProfile.First()("PROFILEID")), "")
                        lkpEmailFiling.EditValue = strEmailDefProfile
                    End If
                End If

                ' emailFolderId is rebuilt as resolved IDs followed by the unresolved names, with
                ' "♠" marking where the names begin. For example, "Root\A\New\Sub" with IDs
                ' "11\22" gives "11\22♠\New\Sub". Blank segments are skipped as in the loop above,
                ' so a fully resolved "Root\" with ID "11" gives "11".
                pathEmailSave = emailFolderName
                Dim arrFolderID As String() = emailFolderId.Split("\").ToArray()
                Dim arrFolderName As String() = btnEmailPDF.Text.Split("\").Where(Function(seg) Not String.IsNullOrWhiteSpace(seg)).ToArray()
                Dim intFolderIdLength As Integer = arrFolderID.Count
                For i As Integer = 0 To arrFolderName.Count - 1
                    If (i < intFolderIdLength) Then
                        If i = 0 Then
                            emailFolderId = arrFolderID(i)
                        Else
                            emailFolderId = emailFolderId & "\" & arrFolderID(i)
                        End If
                    ElseIf (i = intFolderIdLength) Then
                        emailFolderId = emailFolderId & "♠\" & arrFolderName(i)
                    Else
                        emailFolderId = emailFolderId & "\" & arrFolderName(i)
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any failure is logged, and shown in full when show_error is set. Fields already
            ' updated before the failure keep their new values.
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Filters keystrokes typed into btnAttachmentBrowse.
    ''' </summary>
    Private Sub btnAttachmentBrowse_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles btnAttachmentBrowse.KeyPress
        Try
            ' Each of these characters is reserved in Windows file and folder names. Replacing the
            ' key with Chr(0) means no character is typed for it.
            If ((e.KeyChar = "\") Or (e.KeyChar = ":") Or (e.KeyChar = "/") Or (e.KeyChar = "?") Or (e.KeyChar = "*") Or (e.KeyChar = "<") Or (e.KeyChar = ">") Or (e.KeyChar = "|")) Then
                e.KeyChar = Chr(0)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
End Class
