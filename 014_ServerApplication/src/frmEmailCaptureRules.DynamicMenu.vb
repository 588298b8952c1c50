' Lets the user build file-name and folder-path patterns on the email capture rules form by
' clicking menu items, each of whose Tag text is appended to whichever field was focused last. On
' the Email tab the target is txtFilename or btnEmailPDF. On the attachment tab it is
' txtAttachmentName or btnAttachmentBrowse. The choice depends on currentTabPage,
' previousEmailFocus and previousAtchFocus, which this code reads but never sets. Before appending
' to a folder field, the first path segment must either exist in FOLDERSTRUCTURE or be written
' with angle brackets. Key-press filters keep path-invalid characters out of the name fields, and
' ValidateProfile asks the database whether a profile matches a folder's profile template.
#Region "Imports"

Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain
Imports GalbeRio.Enumerations
Imports DVUser

#End Region

Partial Public Class frmEmailCaptureRules
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Variables"

#End Region

#Region "Key Press Events"

    ''' <summary>
    ''' One handler serves every token menu item, including Clear and the folder separator. It acts
    ''' only on the item's Tag: "Clear" empties the target field, and any other tag is appended to
    ''' it.
    ''' </summary>
    Private Sub barFromname_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles barClear.ItemClick, barFolderSep.ItemClick,
        barFromname.ItemClick, barFromEmail.ItemClick, barTo.ItemClick, barCC.ItemClick, barSubject.ItemClick, barReceived2.ItemClick,
        barDdMmYyyy.ItemClick, barMmDdYyyy.ItemClick, barYyyyMmDd.ItemClick, barDD.ItemClick, barDdd.ItemClick, barMm.ItemClick, barMmm.ItemClick,
        barYy.ItemClick, barYyyy.ItemClick, barHHmmss.ItemClick, barhhmmsstt.ItemClick, barHH.ItemClick, barHHH.ItemClick, barmm1.ItemClick,
        barss.ItemClick, bartt.ItemClick
        Try
            ' Any tab other than "Email" is treated as the attachment tab, which repeats the same
            ' logic on its own controls and messages.
            If currentTabPage = "Email" Then
                ' If the folder field had focus last but is blank, nothing can be appended, so the
                ' user is warned and sent back to that field.
                If String.IsNullOrWhiteSpace(btnEmailPDF.Text) And previousEmailFocus = "btnEmailPDF" Then
                    XtraMessageBox.Show(Message("EM28"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    btnEmailPDF.Select()
                    Return
                End If
                ' Name fields take tokens without any database check, because they hold a file
                ' name rather than a folder path.
                If previousEmailFocus = "txtFilename" Then
                    If e.Item.Tag = "Clear" Then
                        txtFilename.Text = ""
                        txtFilename.Select()
                        Return
                    Else
                        ' A "\" tag is ignored here, so a file name never gains a path separator
                        ' from the menu.
                        If Not e.Item.Tag = "\" Then
                            txtFilename.Text &= e.Item.Tag
                        End If
                        txtFilename.Focus()
                        ' Moves the caret to the end so the next click or typed key continues
                        ' after the inserted token.
                        txtFilename.Select(txtFilename.Text.Length, 0)
                        Return
                    End If
                Else
                    If e.Item.Tag = "Clear" Then
                        btnEmailPDF.Text = ""
                        btnEmailPDF.Select()
                        Return
                    Else
                        ' An empty folder field cannot be validated, so no token is added and only
                        ' message EM26 appears.
                        If String.IsNullOrEmpty(btnEmailPDF.Text) Then
                            XtraMessageBox.Show(Message("EM26"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            btnEmailPDF.Select()
                        ElseIf btnEmailPDF.Text.Trim.EndsWith("\") Then
                            '-- If the last character is \, then remove the last \ sign, else it will check incorrectly from the database with \ sign
                            If Not e.Item.Tag = "\" Then
                                ' For example, a trimmed text of "Invoices\2020\" becomes
                                ' "Invoices\2020" here. Trim guarantees a trailing "\", so the
                                ' length is at least 1 and Substring cannot go negative.
                                Dim legalFolderName As String = btnEmailPDF.Text.Trim().ToString().Substring(0, btnEmailPDF.Text.Trim().ToString().Length - 1)
                                ' Only the top-level folder is checked, so "Invoices\2020" is
                                ' reduced to "Invoices".
                                legalFolderName = legalFolderName.Split(New Char() {"\"c}).First().ToString()
                                ' Quotes are doubled before the name is placed in the SQL literal.
                                ' A count above zero means the folder is known.
                                Dim foldercount As Integer = CInt(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERNAME='" & legalFolderName.Replace("'", "''") & "'", False))
                                If foldercount > 0 Then
                                    btnEmailPDF.Text &= e.Item.Tag
                                Else
                                    ' A folder name that is not in the table is still accepted if
                                    ' it starts with "<" or ends with ">". Only a name with
                                    ' neither is refused with EM28, and nothing is appended.
                                    If Not legalFolderName.StartsWith("<") And Not legalFolderName.EndsWith(">") Then
                                        XtraMessageBox.Show(Message("EM28"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Else
                                        btnEmailPDF.Text &= e.Item.Tag
                                    End If
                                End If
                            End If
                        Else
                            ' If the path does not end with "\", no trimming is needed.
                            ' "Invoices\Sub" still yields "Invoices" as the segment to look up.
                            Dim legalFolderName As String = btnEmailPDF.Text.Trim.Split(New Char() {"\"c}).First().ToString()
                            Dim foldercount As Integer = CInt(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERNAME='" & legalFolderName.Replace("'", "''") & "'", False))
                            If foldercount > 0 Then
                                btnEmailPDF.Text &= e.Item.Tag
                            Else
                                If Not legalFolderName.StartsWith("<") And Not legalFolderName.EndsWith(">") Then
                                    XtraMessageBox.Show(Message("EM28"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Else
                                    btnEmailPDF.Text &= e.Item.Tag
                                End If
                            End If
                        End If
                        ' Focus and the end-of-text caret are restored even when a message was
                        ' shown and nothing was appended.
                        btnEmailPDF.Focus()
                        btnEmailPDF.Select(btnEmailPDF.Text.Length, 0)
                        Return
                    End If
                End If
            Else
                ' The attachment branch repeats the email logic on the attachment controls and
                ' uses EM27 when the folder field is blank.
                If String.IsNullOrWhiteSpace(btnAttachmentBrowse.Text) And previousAtchFocus = "btnAttachmentBrowse" Then
                    XtraMessageBox.Show(Message("EM27"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    btnAttachmentBrowse.Select()
                    Return
                End If
                ' As on the Email tab, the attachment name field takes tokens without any folder
                ' lookup.
                If previousAtchFocus = "txtAttachmentName" Then
                    If e.Item.Tag = "Clear" Then
                        txtAttachmentName.Text = ""
                        txtAttachmentName.Focus()
                        Return
                    Else
                        ' A "\" tag is skipped so the attachment name stays a plain file name.
                        If Not e.Item.Tag = "\" Then
                            txtAttachmentName.Text &= e.Item.Tag
                        End If
                        txtAttachmentName.Focus()
                        txtAttachmentName.Select(txtAttachmentName.Text.Length, 0)
                        Return
                    End If
                Else
                    If e.Item.Tag = "Clear" Then
                        btnAttachmentBrowse.Text = ""
                        btnAttachmentBrowse.Select()
                        Return
                    Else
                        ' An empty attachment folder field gets message EM27 and no token is
                        ' added.
                        If String.IsNullOrEmpty(btnAttachmentBrowse.Text) Then
                            XtraMessageBox.Show(Message("EM27"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            btnAttachmentBrowse.Select()
                        ElseIf btnAttachmentBrowse.Text.Trim.EndsWith("\") Then
                            '-- If the last character is \, then remove the last \ sign, else it will check incorrectly from the database with \ sign
                            If Not e.Item.Tag = "\" Then
                                ' The trailing "\" is dropped before taking the first segment, as
                                ' in the email branch.
                                Dim legalFolderName As String = btnAttachmentBrowse.Text.Trim().ToString().Substring(0, btnAttachmentBrowse.Text.Trim().ToString().Length - 1)
                                legalFolderName = legalFolderName.Split(New Char() {"\"c}).First().ToString()
                                ' Looks up the top-level folder name in FOLDERSTRUCTURE, with
                                ' single quotes doubled.
                                Dim foldercount As Integer = CInt(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERNAME='" & legalFolderName.Replace("'", "''") & "'", False))
                                If foldercount > 0 Then
                                    btnAttachmentBrowse.Text &= e.Item.Tag
                                Else
                                    ' An unknown name passes only if it starts with "<" or ends
                                    ' with ">".
                                    If Not legalFolderName.StartsWith("<") And Not legalFolderName.EndsWith(">") Then
                                        XtraMessageBox.Show(Message("EM28"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Else
                                        btnAttachmentBrowse.Text &= e.Item.Tag
                                    End If
                                End If
                            End If
                        Else
                            ' A path without a trailing "\" uses its first segment as is.
                            Dim legalFolderName As String = btnAttachmentBrowse.Text.Trim.Split(New Char() {"\"c}).First().ToString()
                            Dim foldercount As Integer = CInt(objDB.cmdExecuteScalar("SELECT COUNT(*) FROM FOLDERSTRUCTURE WHERE FOLDERNAME='" & legalFolderName.Replace("'", "''") & "'", False))
                            If foldercount > 0 Then
                                btnAttachmentBrowse.Text &= e.Item.Tag
                            Else
                                If Not legalFolderName.StartsWith("<") And Not legalFolderName.EndsWith(">") Then
                                    XtraMessageBox.Show(Message("EM28"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Else
                                    btnAttachmentBrowse.Text &= e.Item.Tag
                                End If
                            End If
                        End If
                        ' The caret returns to the end of the attachment folder text whatever the
                        ' outcome above.
                        btnAttachmentBrowse.Focus()
                        btnAttachmentBrowse.Select(btnAttachmentBrowse.Text.Length, 0)
                        Return
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any failure, including a database error from the lookups, is logged. It is shown in
            ' a message box only when show_error is set.
            WriteLogServer(ex.ToString())
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces \ : / ? * &lt; &gt; | with ChrW(0) so none of these eight characters, which Windows
    ''' forbids in file names, is typed into the attachment name.
    ''' </summary>
    Private Sub txtAttachmentName_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtAttachmentName.KeyPress
        Try
            If e.KeyChar = "\" Or e.KeyChar = ":" Or e.KeyChar = "/" Or e.KeyChar = "?" Or e.KeyChar = "*" Or e.KeyChar = "<" Or e.KeyChar = ">" Or e.KeyChar = "|" Then
                e.KeyChar = ChrW(0)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the same eight-character filter to the email file-name field.
    ''' </summary>
    Private Sub txtFilename_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtFilename.KeyPress
        Try
            If e.KeyChar = "\" Or e.KeyChar = ":" Or e.KeyChar = "/" Or e.KeyChar = "?" Or e.KeyChar = "*" Or e.KeyChar = "<" Or e.KeyChar = ">" Or e.KeyChar = "|" Then
                e.KeyChar = ChrW(0)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Applies the same filter to the email folder field, so "\" can reach it only through the
    ''' separator menu item.
    ''' </summary>
    Private Sub btnEmailPDF_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles btnEmailPDF.KeyPress
        Try
            If e.KeyChar = "\" Or e.KeyChar = ":" Or e.KeyChar = "/" Or e.KeyChar = "?" Or e.KeyChar = "*" Or e.KeyChar = "<" Or e.KeyChar = ">" Or e.KeyChar = "|" Then
                e.KeyChar = ChrW(0)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

#End Region

#Region "Profile Template Validation"

    ''' <summary>
    ''' Returns True when pId names a row in PROFILETEMPLATE whose PROFTEMPID equals the PROFILEID
    ''' stored on folder fId in FOLDERSTRUCTURE.
    ''' </summary>
    Public Function ValidateProfile(fId As String, pId As String) As Boolean
        ' Starts as False, so if the query throws, the function reports the profile as not valid.
        Dim profileFlag As Boolean
        Try
            ' The database returns the text 'TRUE' or 'FALSE', and CBool turns that string into
            ' the Boolean result. Both ids have their quotes doubled before being placed in the
            ' SQL.
            profileFlag = CBool(objDB.cmdExecuteScalar("IF EXISTS(SELECT PROFILEID  FROM PROFILETEMPLATE WHERE PROFTEMPID = (SELECT PROFILEID FROM FOLDERSTRUCTURE WHERE FOLDERID='" & Replace(fId, "'", "''") & "') AND  PROFILEID='" & Replace(pId, "'", "''") & "') SELECT 'TRUE' ELSE SELECT 'FALSE'" & vbTab, False))
        Catch ex As Exception
            WriteLogServer(ex.ToString())
            If show_error Then MsgBox(ex.ToString)
        End Try
        ' Returns the query result, or False if an exception was caught and logged.
        Return profileFlag
    End Function

#End Region

End Class
