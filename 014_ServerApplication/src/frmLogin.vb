' Signs a user into the server application and reports the outcome to the caller through the
' form's DialogResult. The connect handler first checks that both fields are filled and looks the
' user up in USERMASTER. It then requires membership in group GR0001 and checks the password
' either against the directory or against the stored encrypted value. On success it records the
' user in the registry, reads the NFR setting and closes with OK; Cancel and any other close yield
' Abort, and the hyperlink yields Ignore. The callfromlinkandconnect flag is shared between these
' handlers and FormClosing, which forces Abort unless the flag is set first.
Imports Microsoft.Win32
Imports System.Windows.Forms
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports GalbeRio.ModMain

Public Class frmLogin
    ''' <summary>
    ''' Must be set before any close whose DialogResult has to survive, because FormClosing
    ''' overwrites the result with Abort while this is False.
    ''' </summary>
    Dim callfromlinkandconnect As Boolean = False
    ''' <summary>
    ''' False lets the form run hidden: Load hides it and marks closes as intentional, and the first
    ''' Activated keeps it hidden.
    ''' </summary>
    Dim showloginform As Boolean = True
    Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Passing False creates the form for a caller that wants no visible login; the default
    ''' constructor leaves it True.
    ''' </summary>
    Sub New(showform As Boolean)
        MyBase.New()
        showloginform = showform
        InitializeComponent()
    End Sub
    Private Sub btnConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        Try
            LoadApplicationIcon(Me)
            ' validation returns True when a field is empty, after it has already shown its own
            ' message.
            If validation() Then Exit Sub

            Dim strPasswd As String
            Dim strdbPassword As String
            Dim strCmpPassword As String
            Dim dtUserAuthenticate As DataTable
            ' Uppercased to match UPPER(USERNAME) in the query; the trimmed, upper-cased name is
            ' also kept in the shared strUserName.
            strUserName = txtUserName.Text.Trim.ToUpper


            ' Encrypting the typed password with the same fixed key lets it be compared directly
            ' to the stored PASSWARD value.
            strPasswd = EncryptString(Trim(txtPasswd.Text), "1m22vvv5")

            dtUserAuthenticate = objDB.cmdDataTable("SELECT USERID,USERNAME,AUTHENTICATION,COMPUTERNAME,DELFLAG,ACTIVE,LOGIN,PASSWARD, EMAIL FROM USERMASTER " _
                                            & "WHERE UPPER(USERNAME)='" & Replace(strUserName, "'", "''") & "' AND  DELFLAG='1'")
            If dtUserAuthenticate.Rows.Count < 1 Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("UL1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If (dtUserAuthenticate.Rows(0)("ACTIVE") = False) Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("UL2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            strUserId = dtUserAuthenticate.Rows(0)("USERID")
            Dim groupId As String = objDB.cmdExecuteScalar("SELECT USERID FROM USERGROUP WHERE USERID='" & Replace(strUserId, "'", "''") & "' AND GROUPID='GR0001'", False)
            ' A result of "-1" is treated as no membership in GR0001, so the user is refused and
            ' both fields are cleared.
            If groupId = "-1" Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("UL3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtUserName.Text = ""
                txtPasswd.Text = ""
                txtUserName.Select()
                Exit Sub
            End If
            WaitCursor()
            ' When AUTHENTICATION is true, the directory check replaces the stored-password
            ' comparison entirely.
            If dtUserAuthenticate.Rows(0)("AUTHENTICATION") = True Then
                If Not ADUserAuthentication(txtUserName.Text.Trim, Trim(txtPasswd.Text)) Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(Message("UL1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtPasswd.Text = ""
                    txtUserName.Text = ""
                    DefaultCursorSB()
                    Exit Sub
                Else
                    strdbPassword = strPasswd '' authenticated by active directory
                End If
            Else
                strdbPassword = dtUserAuthenticate.Rows(0)("PASSWARD")
                If strdbPassword = "-1" Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(Message("UL1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtUserName.Text = ""
                    DefaultCursorSB()
                    Exit Sub
                End If
                strCmpPassword = strdbPassword

                ' StrComp returns 0 only for equal strings, so any nonzero result, such as -1 or
                ' 1, is taken as a wrong password.
                If StrComp(strPasswd, strCmpPassword) Then
                    DevExpress.XtraEditors.XtraMessageBox.Show(Message("UL1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtPasswd.Text = ""
                    DefaultCursorSB()
                    Exit Sub
                End If
            End If
            ' If the key does not exist, OpenSubKey returns Nothing and SetValue raises. The Catch
            ' then logs it, leaving the form open with no result.
            Using regKey As RegistryKey = Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server", True)
                regKey.SetValue("UserID", strUserId.Trim())
                If cbxRemPass.CheckState = CheckState.Checked Then
                    regKey.SetValue("RemPass", "TRUE")
                Else
                    regKey.SetValue("RemPass", "FALSE")
                End If
            End Using

            ' CBool fails on a value it cannot convert, which also ends in the Catch before the
            ' form closes.
            NFR = CBool(objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='NFR'", False))
            strConnectMode = 1
            DefaultCursorSB()
            ' Set first: under Mono the DialogResult setter already raises FormClosing.
            callfromlinkandconnect = True
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            ' Clears the stored handle before reporting Abort to the caller.
            Registry.CurrentUser.OpenSubKey("Software\Melranex\Server", True).SetValue("DVHandle", "")
            Me.DialogResult = System.Windows.Forms.DialogResult.Abort
            Me.Close()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True to mean input is missing, checking the user name before the password; on an
    ''' exception it falls through and returns False.
    ''' </summary>
    Private Function validation() As Boolean
        Try
            If txtUserName.Text.Trim = "" Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("UL4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return True
            ElseIf txtPasswd.Text.Trim = "" Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("UL5"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return True
            End If
            Return False
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Function
    Private Sub frmLogin_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Try
            ' Only the first activation of a hidden form stays hidden; resetting the flag makes
            ' later activations show the form.
            If Not showloginform Then
                showloginform = True
                Me.Visible = False
            Else
                Me.Visible = True
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub frmLogin_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Any close not flagged beforehand, such as the title-bar close button, reports Abort
            ' to the caller.
            If Not callfromlinkandconnect Then
                Me.DialogResult = Windows.Forms.DialogResult.Abort
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try

    End Sub
    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            DevExpress.LookAndFeel.UserLookAndFeel.Default.SetSkinStyle(strskinname)
            defLookFeelLogin.LookAndFeel.Style = LookAndFeelStyle.Skin
            defLookFeelLogin.LookAndFeel.SkinName = strskinname
            Me.LookAndFeel.UseDefaultLookAndFeel = False
            Me.LookAndFeel.UseDefaultLookAndFeel = True
            Me.LookAndFeel.UseWindowsXPTheme = False
            LoadApplicationIcon(Me)
            Me.Text = strDVTitleServer & " - " & Me.Text
            ' Marking the close as intentional here keeps whatever result the hidden form is given
            ' from being replaced with Abort.
            If Not showloginform Then
                Me.Visible = False
                callfromlinkandconnect = True
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub HyperLinkEdit1_OpenLink(sender As Object, e As OpenLinkEventArgs) Handles HyperLinkEdit1.OpenLink
        Try
            ' Ignore tells the caller the link was followed instead of logging in; the flag keeps
            ' FormClosing from turning it into Abort.
            Me.DialogResult = Windows.Forms.DialogResult.Ignore
            callfromlinkandconnect = True
            Me.Close()

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class
