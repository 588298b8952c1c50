Imports System.Text.RegularExpressions
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain

''' <summary>
''' Creates (intSaveMode 1) or edits (2) a DV user: name, password, full name, e-mail, description, active,
''' read-only, web access and groups. 014's FrmDVnewuser hosts it. NamedUser and ReadonllyUser are the licence's limits for
''' new named and read-only users, set by the host; openFor 1 makes a concurrent user, which they do not limit.
''' After a save or load the user's values stand in UserID, UserName, FullName, Email, Active, ReadOnlyUser,
''' Authentication ("1" for a directory user) and Groups (each group id followed by a comma).
''' </summary>
Public Class DVUserControl
    Public Property Active As Boolean
    Public Property Authentication As String
    Public Property blnTrail As Boolean
    Public Property ConcUserkey As Integer
    Public Property EKeyCount As Integer
    Public Property Email As String
    ''' <summary>
    ''' True when the licence leaves only read-only users to add: the read-only box is then set and locked.
    ''' </summary>
    Public Property enabledOnlyReadOnlyProperty As Boolean
    Public Property ExternalUser As Integer
    Public Property FullName As String
    Public Property Groups As String
    Public Property KeyCount As Integer
    Public Property NamedUser As Integer
    Public Property OpenMode As Integer
    Public Property ReadonllyUser As Integer
    Public Property ReadOnlyUser As Boolean
    Public Property RKeyCount As Integer
    Public Property scaleFactor As Single = 1
    Public Property UserID As String
    Public Property UserName As String
    Public openFor As Integer
    Public intSaveMode As Short
    ' Kept from the loaded user, as this form does not edit it.
    Private strAppRight As String = "NNNNNNNNNNNN"
    Private blnAllowWeb As Boolean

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

    ''' <summary>
    ''' 0 cancels and 1 saves, as the host's buttons ask (the host's buttons stand in place of cmdSave and cmdCancel).
    ''' </summary>
    Public Sub PerformSaveClose(ByVal i As Integer)
        If i = SaveClose.Close Then
            cmdCancel_Click(Me, EventArgs.Empty)
        ElseIf i = SaveClose.Save Then
            cmdSave_Click(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub DVUserControl_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        LoadApplicationIcon(ParentForm)
        chkAllowWeb.Visible = ShowAllowWebAccess
        Try
            Dim dsUser As DataSet = objDB.storeProcedureDataset("GETUSERDATA", New ArrayList From {"UID"}, New ArrayList From {If(intSaveMode = 2, UserID, "0")})
            chkGroups.DisplayMember = "GROUPNAME"
            chkGroups.ValueMember = "GROUPID"
            chkGroups.DataSource = dsUser.Tables(0)
            If intSaveMode = 2 Then
                ParentForm.Text = strDVTitleServer & " - " & My.Resources.Title_EditUser
                DisplayUserData(dsUser)
            Else
                ParentForm.Text = strDVTitleServer & " - " & My.Resources.AddUser
                cmdChangePwd.Visible = False
                If enabledOnlyReadOnlyProperty Then
                    chkReadOnly.Checked = True
                    chkReadOnly.Enabled = False
                End If
            End If
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Sub DisplayUserData(ByVal dsUser As DataSet)
        Dim r As DataRow = dsUser.Tables(1).Rows(0)
        txtUser.Text = r("USERNAME").ToString
        txtFullName.Text = r("FULLNAME").ToString
        txtEmail.Text = r("EMAIL").ToString
        txtDesc.Text = r("USERDESC").ToString
        chkActive.Checked = CBool(r("ACTIVE"))
        chkReadOnly.Checked = CBool(r("READONLYUSER"))
        ' A user stays of the kind it was made (the licence counts the kinds apart).
        chkReadOnly.Enabled = False
        If Not IsDBNull(r("APPRIGHT")) Then strAppRight = r("APPRIGHT").ToString
        blnAllowWeb = CBool(r("ALLOWWEBACCESS"))
        chkAllowWeb.Checked = blnAllowWeb
        Authentication = CInt(r("AUTHENTICATION")).ToString
        ' The password is not shown; it changes through FrmChangePassword. A directory user keeps its
        ' directory name and signs in with its domain password.
        txtPwd.Text = "******"
        txtPwd.Enabled = False
        lblConPwd.Visible = False
        txtConPwd.Visible = False
        If Authentication = "1" Then
            txtUser.Enabled = False
            cmdChangePwd.Visible = False
        End If
        ' The administrator stays active and in its groups (GR0001 admits it to the Server Manager).
        If UserID = "UR0001" Then
            chkActive.Enabled = False
            grpGroups.Enabled = False
        End If
        For Each g As DataRow In dsUser.Tables(2).Rows
            For i As Integer = 0 To chkGroups.ItemCount - 1
                If chkGroups.Items(i).Value.ToString = g("GROUPID").ToString Then chkGroups.SetItemChecked(i, True)
            Next
        Next
        FillProperties()
    End Sub

    Private Sub FillProperties()
        UserName = txtUser.Text.Trim
        FullName = txtFullName.Text.Trim
        Email = txtEmail.Text.Trim
        Active = chkActive.Checked
        ReadOnlyUser = chkReadOnly.Checked
        blnAllowWeb = chkAllowWeb.Checked
        Groups = String.Concat(chkGroups.CheckedItems.Select(Function(g) g.ToString & ","))
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSave.Click
        Try
            If intSaveMode = 1 AndAlso UserLimitReached(chkReadOnly.Checked, openFor, NamedUser, ReadonllyUser) Then
                Refuse(Me, "GU18")
                Exit Sub
            End If
            If Trim(txtUser.Text) = "" Then
                Refuse(Me, "GU11", txtUser)
                Exit Sub
            End If
            If Checkstring(txtUser.Text.Trim(), "\/:*?<>,|""") Then
                Refuse(Me, "GU25", txtUser)
                Exit Sub
            End If
            ' The password is given only for a new user.
            If intSaveMode = 1 Then
                If Trim(txtPwd.Text) = "" Then
                    Refuse(Me, "GU7", txtPwd)
                    Exit Sub
                End If
                If Not CheckPasswordStrength(txtPwd.Text.Trim) Then
                    XtraMessageBox.Show(Me, String.Format(Message("GU49"), vbCrLf & vbCrLf, vbCrLf), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtPwd.Focus()
                    Exit Sub
                End If
                If Trim(txtPwd.Text) <> Trim(txtConPwd.Text) Then
                    XtraMessageBox.Show(Me, Message("GU8"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    txtConPwd.Text = ""
                    txtConPwd.Focus()
                    Exit Sub
                End If
            End If
            If Trim(txtFullName.Text) = "" Then
                Refuse(Me, "GU24", txtFullName)
                Exit Sub
            End If
            If Not Regex.Match(txtEmail.Text, "^([\w-]+\.)*?[\w-]+@[\w-]+\.([\w-]+\.)*?[\w]+$").Success Then
                Refuse(Me, "LC7", txtEmail)
                Exit Sub
            End If
            If UserNameTaken(txtUser.Text.Trim, If(intSaveMode = 2, UserID, "")) Then
                Refuse(Me, "GU6", txtUser)
                Exit Sub
            End If
            Dim strPwd As String = If(intSaveMode = 1, EncryptString(Trim(txtPwd.Text), "1m22vvv5"), "")
            FillProperties()
            UserID = SaveUser(intSaveMode, Authentication = "1", UserName, strPwd, FullName, Email, txtDesc.Text.Trim, Groups, strAppRight,
                              Active, UserID, ReadOnlyUser, blnAllowWeb, openFor)
            ParentForm.DialogResult = DialogResult.OK
            ParentForm.Close()
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        If ParentForm IsNot Nothing Then ParentForm.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub cmdChangePwd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdChangePwd.Click
        Try
            Using obj As New FrmChangePassword(UserID)
                obj.ShowDialog()
            End Using
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub
End Class
