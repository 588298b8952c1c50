' Shows and edits the LDAP directory connection settings that are stored in a SQL database. On
' load, the form reads the settings through the GETADSETTINGSDATA procedure into five text boxes
' and decrypts the stored password. On save, it requires all five fields, tests them by binding to
' the directory, and only then writes them with UPDATEADSETTINGS and closes with DialogResult.OK.
' Every database call goes through the shared objDB object, which the methods replace, open and
' close in turn, so ConnectionString must be set before the form loads.
Imports System.DirectoryServices
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain
Imports Microsoft.Win32

Partial Public Class FrmActivedirectoySetting
    Public msgForm As DevExpress.XtraEditors.XtraMessageBox
    Public callFlag As Boolean
    ''' <summary>
    ''' Starts empty, so OpenConnection does nothing until a non-empty connection string is
    ''' assigned.
    ''' </summary>
    Private _ConnectionString As String = ""
    Public strDBServerName As String
    Public strSkinName As String
    Dim sqlDataset As New DataSet()

    ''' <summary>
    ''' Picks the icon resource and the skin according to whether the module runs as client or
    ''' server, then applies the icon; newImage is assigned before LoadApplicationIcon runs.
    ''' </summary>
    Sub New(ByVal flag As Boolean)
        InitializeComponent()
        callFlag = flag
        If _controlUseAt = UseAt.Client Then

            'This setup for Client DVUser
            newImage = New Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(DVUserModule), "AppIconClient.ico"))
            ' If the key is missing, Registry.GetValue returns Nothing.
            strSkinName = CType(Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\MELRANEX\DVSB\", "SKIN", Nothing), String)
            LookAndFeel.SkinName = ConvertSkinName(strSkinName)


        ElseIf _controlUseAt = UseAt.Server Then

            'This setup for Server DVUser
            newImage = New Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(DVUserModule), "AppIcon.ico"))
            ' The server skin comes from the local-machine hive, and the subkey is opened
            ' read-only because the second argument is False.
            strSkinName = CType(Registry.LocalMachine.OpenSubKey("SOFTWARE\MELRANEX\DVSB\SERVER\", False).GetValue("SKIN"), String)
            LookAndFeel.SkinName = ConvertSkinName(strSkinName)

        End If
        LoadApplicationIcon(Me)
    End Sub
    Public Property ConnectionString() As String
        Get
            Return _ConnectionString
        End Get
        Set(ByVal value As String)
            _ConnectionString = value
            ' Assigning the property also replaces objDB with a new database object built from the
            ' value.
            OpenConnection(value)
        End Set
    End Property

    ''' <summary>
    ''' to open database connection
    ''' </summary>
    ''' <param name="ConnectionString">
    ''' Just pass the connectionstring (ConStr)
    ''' </param>
    ''' <remarks></remarks>
    Private Sub OpenConnection(ByVal ConnectionString As String)
        Try
            ' An empty string leaves the current objDB untouched rather than building an object
            ' that cannot connect.
            If ConnectionString <> "" Then
                ' Closes and releases any previous objDB first, so only one connection object is
                ' kept at a time.
                CloseConnection()
                objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' to close database connection
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CloseConnection()
        Try
            If objDB IsNot Nothing Then
                objDB.closeConnection()
                objDB = Nothing
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Public Sub getActiveDirSetting()
        Dim strpassword As String
        Dim strdecrypt As String
        Dim dtTB As DataTable

        Try

            ' Discards whatever objDB the caller opened and builds a fresh one from
            ' ConnectionString, so this method works whether or not a connection already exists.
            CloseConnection()
            objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            objDB.OpenConnection()
            arrParam = New ArrayList
            arrValue = New ArrayList

            dtTB = objDB.storeProcedureDataTable("GETADSETTINGSDATA", arrParam, arrValue, Nothing)
            ' Each row overwrites the text boxes, so if the procedure returns several rows the
            ' last row wins; with no rows the fields keep their designer values.
            For Each dr As DataRow In dtTB.Rows
                txtDomain.Text = dr("ADDOMAIN").ToString()
                txtServerName.Text = dr("ADSERVER").ToString()
                txtPort.Text = dr("ADPORT").ToString()
                txtUser.Text = dr("ADUSER").ToString()

                ' A DBNull column gives an empty string from ToString, and VB string equality
                ' treats Nothing as equal to an empty string, so this branch catches a missing
                ' password.
                If dr("ADPASSWORD").ToString = CStr(Nothing) Then
                    txtPwd.Text = ""
                Else
                    strpassword = dr("ADPASSWORD").ToString
                    strdecrypt = ""
                    Dim blnDecryptFailed As Boolean
                    blnDecryptFailed = False
                    strdecrypt = DecryptString(strpassword, strdecrypt, blnDecryptFailed)
                End If

            Next
            ' strdecrypt keeps the last value decrypted in the loop; if no rows were returned it
            ' stays Nothing and the password box is cleared.
            If strdecrypt Is Nothing OrElse strdecrypt = "" Then
                txtPwd.Text = ""
            Else
                txtPwd.Text = strdecrypt
            End If
            objDB.closeConnection()

        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try

    End Sub

    Private Function VerifyADSettings() As Boolean
        Dim waitform As DevExpress.Utils.WaitDialogForm
        Try
            waitform = New DevExpress.Utils.WaitDialogForm("", My.Resources.App_Processing, New Size(120, 50), Me)

            Dim root As New DirectoryEntry
            ' split string domain into array dc=domain,dc=com then 
            ' sets the root entry path from the specified domain
            Dim arrDomain() As String = txtDomain.Text.Trim.Split(".")
            Dim strDomain As String = "/"
            For i As Integer = 0 To arrDomain.Length - 1
                strDomain += "dc=" & arrDomain(i) & ","
            Next
            strDomain = strDomain.Substring(0, strDomain.Length - 1)
            root.Path = "LDAP://" & txtServerName.Text.Trim & ":" & txtPort.Text.Trim & strDomain

            ' Bind to the native AdsObject to force authentication.
            root.Username = txtUser.Text.Trim
            root.Password = txtPwd.Text.Trim
            ' Uses the entered user name and password to request secure authentication instead of
            ' the caller's default credentials.
            root.AuthenticationType = AuthenticationTypes.Secure

            Dim search As New DirectorySearcher(root)
            Try
                ' Reading NativeObject forces the actual bind, so a wrong server, port, domain or
                ' credentials throw here and make the method return False.
                Dim obj As Object = root.NativeObject

            Catch ex As Exception
                waitform.Close()
                waitform.Dispose()
                If _controlUseAt = UseAt.Client Then
                    WriteLogError(LogLocation.Client, ex)
                ElseIf _controlUseAt = UseAt.Server Then
                    WriteLogError(LogLocation.Server, ex)
                End If
                Return False
            Finally
                ' Runs on both success and failure, so the searcher and entry are released before
                ' the wait dialog is closed and the result returned.
                search.Dispose()
                root.Dispose()
            End Try

            waitform.Close()
            waitform.Dispose()
            Return True


        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            waitform.Close()
            waitform.Dispose()
            Return False
        End Try


    End Function
    Private Sub FrmActivedirectoySetting_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Builds a new objDB for this form, although getActiveDirSetting below replaces it
            ' again.
            objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            objDB.OpenConnection()

            LoadApplicationIcon(Me)
            ' Prefixes the designer caption with the server title, e.g. "Title - Caption".
            Me.Text = strDVTitleServer & " - " & Me.Text

            getActiveDirSetting()
            objDB.closeConnection()

        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim strMessage As String
        Try
            ' Relies on the objDB created at load; the Finally block closes it again even when a
            ' validation check returns early.
            objDB.OpenConnection()

            ' The checks run in field order and stop at the first empty one, focusing that box so
            ' the user can fill it in.
            If Trim(txtDomain.Text) = "" Then
                XtraMessageBox.Show(Message("GU20"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtDomain.Focus()
                Return
            End If
            If Trim(txtServerName.Text) = "" Then
                XtraMessageBox.Show(Message("GU19"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtServerName.Focus()
                Return
            End If
            If Trim(txtPort.Text) = "" Then
                XtraMessageBox.Show(Message("GU21"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtPort.Focus()
                Return
            End If
            If Trim(txtUser.Text) = "" Then
                XtraMessageBox.Show(Message("GU11"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtUser.Focus()
                Return
            End If
            If Trim(txtPwd.Text) = "" Then
                XtraMessageBox.Show(Message("GU12"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtPwd.Focus()
                Return
            End If

            ' Nothing is written unless the bind test succeeds, so the database only ever receives
            ' settings that authenticated at save time.
            If VerifyADSettings() Then

                arrParam = New ArrayList
                arrValue = New ArrayList

                ' arrParam and arrValue are parallel lists: each name and its value are added
                ' together so that their positions match for the stored procedure.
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
                ' The password is stored encrypted; getActiveDirSetting turns it back into text
                ' with DecryptString when the form loads.
                arrValue.Add(EncryptString(Trim(txtPwd.Text), "1m22vvv5"))

                objDB.storeProcedureNonQuery("UPDATEADSETTINGS", arrParam, arrValue)


                ' reason: client server issues
                If getServiceLogon("MelranexFileServer") = "LocalSystem" Then
                    ' When the named service logs on as LocalSystem, a warning is shown first,
                    ' with the message placeholders filled by line breaks, the fourth being a
                    ' double break; the form closes with OK only if the box returns OK.
                    If XtraMessageBox.Show(String.Format(Message("UL8"), Chr(13) & Chr(10), Chr(13) & Chr(10), Chr(13) & Chr(10), Chr(13) & Chr(10) + Chr(13) & Chr(10)), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning) = DialogResult.OK Then
                        Me.DialogResult = DialogResult.OK
                        Me.Close()
                    End If
                Else
                    Me.DialogResult = DialogResult.OK
                    Me.Close()
                End If

            Else
                XtraMessageBox.Show(Message("GU29"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If


        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
            XtraMessageBox.Show(ex.Message, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Guarded because objDB may be Nothing if the load step failed to create it.
            If objDB IsNot Nothing Then
                objDB.closeConnection()
            End If
        End Try

    End Sub

    Public Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Sub txtPort_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtPort.KeyPress
        Try
            ' Allows only the characters 0 to 9 (codes 48 to 57) and backspace (code 8); any other
            ' key shows a notice, and setting Handled stops the character from reaching the box.
            If (e.KeyChar < Chr(48) Or e.KeyChar > Chr(57)) And e.KeyChar <> Chr(8) Then
                XtraMessageBox.Show(Message("AD1"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtPort.Focus()
                e.Handled = True
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

End Class
