' Reads and saves the server's login settings through the shared objDB connection. Setting
' ConnectionString opens that connection. When the string is non-empty, it also loads the lockout
' count, the two-factor flags and the remember-device days into the controls, then lists the users
' with a stored two-factor secret. The TwoFA properties read and write the check boxes and spinner
' directly, so the controls themselves hold the state until a save button writes it back. Check
' box events keep the remember options enabled only while a factor is chosen.
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain

''' <summary>
''' The login settings panel on 014's frmServer: how many failed logins lock a user (SERVERSETTINGS
''' LOGINATTEMPTSCOUNT), the two-factor options (2FA_ENABLE, 2FA_EMAIL, 2FA_MOBILE, 2FA_REMEMBER) and resetting a
''' user's two-factor secret. It loads the settings when given a connection string.
''' </summary>
Public Class dvLoginAttempts
    Public Property ScaleFactor As Single = 1

    Private _ConnectionString As String = ""
    Public Property ConnectionString As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal value As String)
            _ConnectionString = value
            ConnectDB(value)
            ' ConnectDB ignores an empty string, so loading then would run on whatever objDB
            ' already held; loading is skipped instead.
            If value <> "" Then LoadSettings()
        End Set
    End Property

    Public Property ControlUseAt As UseAt
        Get
            Return _controlUseAt
        End Get
        Set(ByVal value As UseAt)
            SetUseAt(value)
        End Set
    End Property

    Public Property TwoFAUseEmail As Boolean
        Get
            Return chkEmail.Checked
        End Get
        Set(ByVal value As Boolean)
            chkEmail.Checked = value
        End Set
    End Property

    Public Property TwoFAUseApp As Boolean
        Get
            Return chkApp.Checked
        End Get
        Set(ByVal value As Boolean)
            chkApp.Checked = value
        End Set
    End Property

    Public Property TwoFARemDevice As Boolean
        Get
            Return chkRemem.Checked
        End Get
        Set(ByVal value As Boolean)
            chkRemem.Checked = value
        End Set
    End Property

    Public Property TwoFARemDev_Days As Integer
        Get
            Return CInt(spnRemem.Value)
        End Get
        Set(ByVal value As Integer)
            spnRemem.Value = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub LoadSettings()
        Try
            Dim dt As DataTable = objDB.cmdDataTable("SELECT TAGVAL, TAGPARAM FROM SERVERSETTINGS WHERE TAGNAME='LOGINATTEMPTSCOUNT'")
            If dt.Rows.Count > 0 Then
                ' Val reads the leading number of the text, so a missing or non-numeric TAGVAL
                ' gives 0.
                spnAttempts.Value = Val(dt.Rows(0)("TAGVAL").ToString)
                ' TAGPARAM holds the lockout switch as written by btnSaveLoginAttempts from
                ' Boolean.ToString ("True"/"False"), compared here without regard to case.
                chkLoginAttempts.Checked = dt.Rows(0)("TAGPARAM").ToString.ToUpper(Cl_En) = "TRUE"
            End If
            spnAttempts.Enabled = chkLoginAttempts.Checked
            ' A device is remembered for 180 days unless a number of days is stored.
            TwoFARemDevice = False
            TwoFARemDev_Days = 180
            ' 2FA_ENABLE is not read back: it is derived on save from the email and app flags. The
            ' flags match only the exact text "TRUE" that btnSaveTwoFA writes.
            For Each r As DataRow In objDB.cmdDataTable("SELECT TAGNAME, TAGVAL FROM SERVERSETTINGS WHERE TAGNAME IN ('2FA_EMAIL','2FA_MOBILE','2FA_REMEMBER')").Rows
                Select Case r("TAGNAME").ToString
                    Case "2FA_EMAIL"
                        TwoFAUseEmail = r("TAGVAL").ToString = "TRUE"
                    Case "2FA_MOBILE"
                        TwoFAUseApp = r("TAGVAL").ToString = "TRUE"
                    Case "2FA_REMEMBER"
                        ' A NULL written by btnSaveTwoFA reads as "", leaving remembering off at
                        ' 180 days; a stored "30" checks the box and sets the spinner to 30.
                        If r("TAGVAL").ToString <> "" Then
                            TwoFARemDevice = True
                            TwoFARemDev_Days = CInt(r("TAGVAL"))
                        End If
                End Select
            Next
            ' Setting Checked to the value it already has raises no CheckedChanged, so the enabled
            ' states are set explicitly once all values are in.
            EnableRemember()
            FillUsers()
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The users who have set up two-factor sign-in.
    ''' </summary>
    Private Sub FillUsers()
        lkpUser.Properties.DataSource = objDB.cmdDataTable("SELECT USERID, USERNAME FROM USERMASTER WHERE TWOFACODE IS NOT NULL AND DELFLAG='1' ORDER BY USERNAME")
        lkpUser.Properties.DisplayMember = "USERNAME"
        lkpUser.Properties.ValueMember = "USERID"
        ' With no selection, the reset button does nothing until a user is picked.
        lkpUser.EditValue = Nothing
    End Sub

    ''' <summary>
    ''' Remembering a device means something only while a second factor is asked for.
    ''' </summary>
    Private Sub EnableRemember()
        chkRemem.Enabled = chkEmail.Checked OrElse chkApp.Checked
        ' The days spinner is usable only when remembering is both allowed and checked.
        spnRemem.Enabled = chkRemem.Enabled AndAlso chkRemem.Checked
    End Sub

    Private Sub chkTwoFA_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkEmail.CheckedChanged, chkApp.CheckedChanged, chkRemem.CheckedChanged
        EnableRemember()
    End Sub

    Private Sub chkLoginAttempts_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkLoginAttempts.CheckedChanged
        spnAttempts.Enabled = chkLoginAttempts.Checked
    End Sub

    Private Sub SaveSetting(ByVal tagName As String, ByVal tagVal As Object, ByVal tagParam As Object)
        objDB.storeProcedureNonQuery("UPDATESERVERSETTINGS", New ArrayList From {"TAGNAME", "TAGVAL", "TAGPARAM"}, New ArrayList From {tagName, tagVal, tagParam})
    End Sub

    Private Sub btnSaveLoginAttempts_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveLoginAttempts.Click
        Try
            ' TAGVAL carries the attempt count as text and TAGPARAM whether the lockout is on.
            SaveSetting("LOGINATTEMPTSCOUNT", CInt(spnAttempts.Value).ToString, chkLoginAttempts.Checked.ToString)
            XtraMessageBox.Show(Me, Message("A466"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Sub btnSaveTwoFA_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveTwoFA.Click
        Try
            SaveSetting("2FA_ENABLE", If(TwoFAUseEmail OrElse TwoFAUseApp, "TRUE", "FALSE"), DBNull.Value)
            SaveSetting("2FA_MOBILE", If(TwoFAUseApp, "TRUE", "FALSE"), DBNull.Value)
            SaveSetting("2FA_EMAIL", If(TwoFAUseEmail, "TRUE", "FALSE"), DBNull.Value)
            ' Days are stored only when remembering is checked and enabled; otherwise NULL, which
            ' LoadSettings reads back as off.
            SaveSetting("2FA_REMEMBER", If(TwoFARemDevice AndAlso chkRemem.Enabled, CObj(TwoFARemDev_Days.ToString), DBNull.Value), DBNull.Value)
            XtraMessageBox.Show(Me, Message("A466"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the chosen user's secret: the user sets up two-factor sign-in again at the next login.
    ''' </summary>
    Private Sub btnResetUserTwoFA_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnResetUserTwoFA.Click
        Try
            ' An empty lookup value, whether Nothing or DBNull, leaves the database untouched.
            If lkpUser.EditValue Is Nothing OrElse IsDBNull(lkpUser.EditValue) Then Exit Sub
            objDB.cmdExecuteNonQuery("UPDATE USERMASTER SET TWOFACODE=NULL WHERE USERID=@USERID", New ArrayList From {"USERID"}, New ArrayList From {lkpUser.EditValue})
            ' The list is reloaded so the reset user, now without a secret, drops out of it and
            ' the selection clears.
            FillUsers()
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub
End Class
