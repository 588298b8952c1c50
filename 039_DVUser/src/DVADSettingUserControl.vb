' Lets a user view, check and store Active Directory connection settings inside a hosting form. On
' load, the control prefixes the form title and reads the saved domain, server, port, user and
' decrypted password into its text boxes through a stored procedure. Save checks that every field
' is filled and tries an LDAP bind with the typed values. Only a successful bind writes the
' settings back, with the password encrypted, and closes the form with OK. ConnectionString must
' be assigned before the control loads, because its setter creates the objDB object that both the
' load and save paths use; errors go to the client or server log according to ControlUseAt.
Imports System.Data.SqlClient
Imports System.Data
Imports System.IO
Imports System.ServiceProcess
Imports GalbeRio.ModMain
Imports System.Management
Imports DevExpress.XtraEditors
Public Class DVADSettingUserControl

    Public msgForm As XtraMessageBox
    Public callFlag As Boolean


    ''' <summary>
    ''' Holds the last string assigned to ConnectionString, even an empty one that created no
    ''' database object.
    ''' </summary>
    Private _ConnectionString As String = ""
    Dim sqlDataset As DataSet = New DataSet

    ''' <summary>
    ''' Client or Server picks which embedded icon is loaded into newImage and, across the control,
    ''' which log receives errors; any other value leaves newImage unchanged and errors unlogged.
    ''' </summary>
    Public Property ControlUseAt As UseAt
        Get
            Return _controlUseAt
        End Get
        Set(value As UseAt)
            _controlUseAt = value
            ' Set Application Icon
            If _controlUseAt = UseAt.Client Then 'Client
                newImage = New Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(DVUserModule), "AppIconClient.ico"))
            ElseIf _controlUseAt = UseAt.Server Then ' Server
                newImage = New Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(DVUserModule), "AppIcon.ico"))

            End If
        End Set
    End Property

    ''' <summary>
    ''' Escape closes the hosting form. Enter clicks Cancel only when Cancel has focus, and
    ''' otherwise clicks Save, so pressing Enter in any text box submits. The key still goes to the
    ''' base handler afterwards; if an exception is caught, the function returns its default, False.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Try
            If keyData = Keys.Escape Then 'When Press the ESC KEY
                Me.ParentForm.Close()
            ElseIf keyData = (Keys.Enter) Then
                If cmdCancel.Focused = True Then
                    cmdCancel.PerformClick()
                Else
                    btnSave.PerformClick()
                End If
            End If

            Return MyBase.ProcessCmdKey(msg, keyData)
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then 'Client
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then ' Server
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Function

#Region "Connection"


    ''' <summary>
    ''' Assigning a non-empty value immediately replaces the database object, so set this before the
    ''' control loads.
    ''' </summary>
    Public Property ConnectionString As String
        Set(value As String)
            _ConnectionString = value
            OpenConnection(value)
        End Set
        Get
            Return _ConnectionString
        End Get
    End Property

    Private Sub OpenConnection(ConnectionString As String)
        Try

            If ConnectionString <> "" Then
                ' Releases any earlier connection first, so reassigning the property does not
                ' leave the old object open.
                CloseConnection()
                objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then 'Client
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then ' Server
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub CloseConnection()
        Try

            If objDB IsNot Nothing Then
                objDB.closeConnection()
                ' Clearing the reference makes a second call a no-op instead of closing twice.
                objDB = Nothing
            End If

        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then 'Client
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then ' Server
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

#End Region
    ''Get Active Directory Setting
    Public Sub getActiveDirSetting()
        Dim passwordencrypted As String = Nothing
        ' Every returned row is copied in turn, so with several rows the boxes end with the last
        ' row's values. The password is written only after the loop. With no rows, the other boxes
        ' keep their text and the password box is cleared.
        Try
            ' The procedure is called with empty parameter lists.
            arrParam = New ArrayList
            arrValue = New ArrayList
            Dim dtADSetting As DataTable
            dtADSetting = objDB.storeProcedureDataTable("GETADSETTINGSDATA", arrParam, arrValue, Nothing)
            For Each drADSetting As DataRow In dtADSetting.Rows
                txtDomain.Text = drADSetting("ADDOMAIN").ToString
                txtServerName.Text = drADSetting("ADSERVER").ToString
                txtPort.Text = drADSetting("ADPORT").ToString
                txtUser.Text = drADSetting("ADUSER").ToString
                ' ToString of a DBNull gives an empty string, which VB treats as equal to Nothing,
                ' so null and empty passwords both land here.
                If drADSetting("ADPASSWORD").ToString() = Nothing Then
                    txtPwd.Text = ""
                Else
                    passwordencrypted = drADSetting("ADPASSWORD").ToString
                    passwordencrypted = DecryptString(passwordencrypted, "", False)
                End If
            Next
            If passwordencrypted Is Nothing OrElse passwordencrypted = "" Then
                txtPwd.Text = ""
            Else
                txtPwd.Text = passwordencrypted
            End If

        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then 'Client
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then ' Server
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''Verify adsetting details
    Private Function VerifyADSettings() As Boolean
        ' Returns True only when binding with the typed values succeeds; any failure is logged and
        ' gives False. The wait dialog is closed on each return path, and the Finally block
        ' disposes the searcher and the entry.
        Dim frm As DevExpress.Utils.WaitDialogForm = Nothing
        Dim dc As System.DirectoryServices.DirectoryEntry = Nothing
        Dim dirSearcher As System.DirectoryServices.DirectorySearcher = Nothing
        Try
            frm = New DevExpress.Utils.WaitDialogForm("", My.Resources.App_Processing, New Size(120, 50), ParentForm)
            Dim dcStrings() As String
            Dim extendDC As String
            dc = New System.DirectoryServices.DirectoryEntry()
            dcStrings = txtDomain.Text.Trim().Split("."c)
            extendDC = "/"
            For i As Integer = 0 To dcStrings.Length - 1
                extendDC = extendDC & "dc=" & dcStrings(i) & ","
            Next
            extendDC = extendDC.Substring(0, extendDC.Length - 1)
            dc.Path = "LDAP:" & "//" & txtServerName.Text.Trim() & ":" & txtPort.Text.Trim() & extendDC
            dc.Username = txtUser.Text.Trim()
            dc.Password = txtPwd.Text.Trim()
            dc.AuthenticationType = System.DirectoryServices.AuthenticationTypes.Secure

            dirSearcher = New System.DirectoryServices.DirectorySearcher(dc)

            Try
                ' Creating a DirectoryEntry does not contact the server; reading NativeObject
                ' forces the bind, so a wrong server, port, domain or credential throws here.
                Dim objNative As Object = dc.NativeObject 'Object - Early Bind...
            Catch ex As Exception
                frm.Close()
                frm.Dispose()
                If _controlUseAt = UseAt.Client Then 'Client
                    WriteLogError(LogLocation.Client, ex)
                ElseIf _controlUseAt = UseAt.Server Then ' Server
                    WriteLogError(LogLocation.Server, ex)
                End If
                Return False
            End Try
            frm.Close()
            frm.Dispose()
            Return True
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then 'Client
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then ' Server
                WriteLogError(LogLocation.Server, ex)
            End If
            frm.Close()
            frm.Dispose()
            Return False
        Finally
            If dirSearcher IsNot Nothing Then dirSearcher.Dispose()
            If dc IsNot Nothing Then dc.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Fields are checked in the order domain, server, port, user, password, stopping at the first
    ''' blank one with its message and focus. The directory bind is tried only when all five are
    ''' filled, and the database is written only after the bind succeeds.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            If Trim(txtDomain.Text) = "" Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("GU20"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtDomain.Focus()
            ElseIf Trim(txtServerName.Text) = "" Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("GU19"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtServerName.Focus()
            ElseIf Trim(txtPort.Text) = "" Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("GU21"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtPort.Focus()
            ElseIf Trim(txtUser.Text) = "" Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("GU11"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtUser.Focus()
            ElseIf Trim(txtPwd.Text) = "" Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("GU12"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtPwd.Focus()
            ElseIf VerifyADSettings() = True Then
                ' Each name in arrParam sits at the same index as its value in arrValue; saving
                ' always sets ENABLED to True.
                arrParam = New ArrayList
                arrValue = New ArrayList
                arrParam.Add("ENABLED")
                arrValue.Add(True)
                arrParam.Add("DOMAIN")
                arrValue.Add(Trim(txtDomain.Text))
                arrParam.Add("SERVERNAME")
                arrValue.Add(Trim(txtServerName.Text))
                arrParam.Add("PORT")
                arrValue.Add(Trim(txtPort.Text))
                arrParam.Add("USER")
                arrValue.Add(Trim(txtUser.Text))
                arrParam.Add("PASSWORD")
                ' Only the password is encrypted before storage; getActiveDirSetting decrypts it
                ' on the next load.
                arrValue.Add(EncryptString(Trim(txtPwd.Text), "1m22vvv5"))
                objDB.storeProcedureNonQuery("UPDATEADSETTINGS", arrParam, arrValue)

                ' Setting OK before closing lets the caller tell a saved close from Cancel or
                ' Escape.
                ParentForm.DialogResult = DialogResult.OK
                ParentForm.Close()
            Else
                ' The bind failed, so the form stays open for the user to correct the values.
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("GU29"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then 'Client
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then ' Server
                WriteLogError(LogLocation.Server, ex)
            End If
            ' Unexpected errors, such as one from the update procedure, are shown to the user as
            ' well as logged.
            DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Try
            ParentForm.Close()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then 'Client
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then ' Server
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the control loads. If no database object exists yet, the read in
    ''' getActiveDirSetting throws there and is only logged.
    ''' </summary>
    Private Sub DVADSettingUserControl_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            'Application Icon
            LoadApplicationIcon(ParentForm)
            ' The server title is prepended each time the control loads into the form.
            ParentForm.Text = strDVTitleServer & " - " & ParentForm.Text
            getActiveDirSetting()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then 'Client
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then ' Server
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub txtPort_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtPort.KeyPress
        Try
            ' Any character other than 0–9 or Backspace, such as typing "a", shows the AD1 message
            ' and is discarded by setting Handled, keeping typed ports numeric.
            If (((e.KeyChar < "0"c) Or (e.KeyChar > "9"c)) And e.KeyChar <> ChrW(Keys.Back)) Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("AD1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtPort.Focus()
                e.Handled = True
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then 'Client
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then ' Server
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

End Class
