Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain

''' <summary>
''' Adds an Active Directory user as a DV user that signs in with its domain password: the user is picked from
''' the directory (frmADUserListing), then saved as read-only or not. 014's FrmADUser hosts it; NamedUser and
''' ReadonllyUser are the licence's limits, set by the host; openFor 1 makes a concurrent user.
''' </summary>
Public Class ADUserControl
    Public Property blnTrail As Boolean
    ''' <summary>
    ''' True when the licence leaves only read-only users to add: the read-only box is then set and locked.
    ''' </summary>
    Public Property enabledOnlyReadOnlyPropertyforAD As Boolean
    Public Property ExternalUser As Integer
    Public Property NamedUser As Integer
    Public Property ReadonllyUser As Integer
    Public Property RKeyCount As Integer
    Public openFor As Integer

    Private _ConnectionString As String = ""
    Public Property ConnectionString As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal value As String)
            _ConnectionString = value
            ConnectDB(value)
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

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub ADUserControl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If enabledOnlyReadOnlyPropertyforAD Then
            chkReadOnly.Checked = True
            chkReadOnly.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' 0 closes and 1 saves, as the host's buttons ask.
    ''' </summary>
    Public Sub PerformSaveClose(ByVal i As Integer)
        If i = SaveClose.Save Then
            SaveADUser()
        ElseIf i = SaveClose.Close AndAlso ParentForm IsNot Nothing Then
            ParentForm.DialogResult = DialogResult.Cancel
        End If
    End Sub

    Private Sub btnBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowse.Click
        Try
            Using frm As New frmADUserListing
                If frm.ShowDialog() = DialogResult.OK Then
                    txtUser.Text = frm.name
                    txtFullName.Text = frm.fullname
                    txtEmail.Text = frm.email
                End If
            End Using
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Sub SaveADUser()
        Try
            If txtUser.Text.Trim = "" Then
                Refuse(Me, "GU22", btnBrowse)
                Exit Sub
            End If
            If UserNameTaken(txtUser.Text.Trim, "") Then
                Refuse(Me, "GU6")
                Exit Sub
            End If
            If UserLimitReached(chkReadOnly.Checked, openFor, NamedUser, ReadonllyUser) Then
                Refuse(Me, "GU18")
                Exit Sub
            End If
            ' No password is kept: the domain checks it at sign-in.
            SaveUser(1, True, txtUser.Text.Trim, "", txtFullName.Text.Trim, txtEmail.Text.Trim, "", "", "NNNNNNNNNNN", True, "", chkReadOnly.Checked, False, openFor)
            ParentForm.DialogResult = DialogResult.OK
            ParentForm.Close()
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub
End Class
