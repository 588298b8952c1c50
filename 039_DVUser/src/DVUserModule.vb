Imports System.DirectoryServices
Imports System.DirectoryServices.AccountManagement
Imports System.Resources
Imports DevExpress.XtraEditors
Imports GalbeRio.ModMain

Public Module DVUserModule
    Public Enum UseAt
        Client = 0
        Server = 1
        WebClient = 2
        DC = 3
    End Enum
    Public _controlUseAt As UseAt = UseAt.Client
    Friend objDB As DBOperation.clsSQLDBOperation
    Public arrParam As ArrayList
    Public arrValue As ArrayList
    Public newImage As Icon
    Public LocRM As ResourceManager = New ResourceManager("DVUser.messages", GetType(DVUserModule).Assembly)
    Public strskinname As String = ""
    Public openVaultMainNodeName As String
    Public strUserId As String
    Public ADEnable As Boolean
    Public ADDomain, ADServer, ADPort, ADUser, ADPassword As String

    ''' <summary>
    ''' The database of the current connection.
    ''' </summary>
    Public ReadOnly Property DBName As String
        Get
            Return objDB.sqlcon.Database
        End Get
    End Property

    Public Sub LoadApplicationIcon(ByVal frm As Form)
        Try
            frm.Icon = newImage
        Catch ex As Exception
            LogByUseAt(ex)
        End Try
    End Sub

    Public Function Message(ByVal tag As String) As String
        Try
            Return LocRM.GetString(tag)
        Catch ex As Exception
            LogByUseAt(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Maps the skin names kept in the registry to the look-and-feel skins; an empty name is "Modern".
    ''' </summary>
    Public Function ConvertSkinName(ByVal skinName As String) As String
        If skinName = "" Then skinName = "Modern"
        Select Case skinName.ToUpper(Cl_En)
            Case "DEFAULT CLASSIC"
                Return "DevExpress Style"
            Case "DEFAULT DARK CLASSIC"
                Return "DevExpress Dark Style"
            Case "MODERN"
                Return "WXI"
            Case Else
                Return skinName
        End Select
    End Function

    Public Sub ADGETDATA()
        Try
            arrParam = New ArrayList
            arrValue = New ArrayList
            Dim dtADsettings As DataTable = objDB.storeProcedureDataTable("GETADSETTINGSDATA", arrParam, arrValue, Nothing)
            For i As Integer = 0 To dtADsettings.Rows.Count - 1
                ADEnable = CBool(dtADsettings.Rows(i)("ADENABLED").ToString)
                ADDomain = dtADsettings.Rows(i)("ADDOMAIN").ToString
                ADServer = dtADsettings.Rows(i)("ADSERVER").ToString
                ADPort = dtADsettings.Rows(i)("ADPORT").ToString
                ADUser = dtADsettings.Rows(i)("ADUSER").ToString
                ADPassword = dtADsettings.Rows(i)("ADPASSWORD").ToString
            Next
        Catch ex As Exception
            LogByUseAt(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds to the domain with the stored account; the searcher comes back through mySearcher.
    ''' </summary>
    Public Function GetActiveDirectoryUser(ByRef mySearcher As DirectorySearcher) As Boolean
        Try
            ADGETDATA()
            Dim objRootDSEy As New DirectoryEntry()
            Dim strForBaseDN As String() = ADDomain.ToString().Split("."c)
            Dim sStrForBaseDN As String = "/"
            For intForBaseDN As Integer = 0 To strForBaseDN.Length - 1
                sStrForBaseDN &= "dc=" & strForBaseDN(intForBaseDN) & ","
            Next
            sStrForBaseDN = sStrForBaseDN.Substring(0, sStrForBaseDN.Length - 1)
            objRootDSEy.Path = "LDAP://" & ADServer & sStrForBaseDN
            objRootDSEy.Username = ADUser
            objRootDSEy.Password = DecryptString(ADPassword)
            objRootDSEy.AuthenticationType = AuthenticationTypes.Secure
            mySearcher = New DirectorySearcher(objRootDSEy)
            Try
                Dim nativeObject As Object = objRootDSEy.NativeObject
            Catch Exp As Exception
                XtraMessageBox.Show(Message("GU29"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End Try
            Return True
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Users of one OU (USERNAME, FULLNAME, EMAILADDRESS), optionally those whose account name holds searchUser.
    ''' </summary>
    Public Function GetOUUserListings(ByVal domain As String, ByVal ouName As String, Optional ByVal searchUser As String = Nothing) As DataTable
        Dim dtUserListing As New DataTable
        dtUserListing.Columns.Add("USERNAME")
        dtUserListing.Columns.Add("FULLNAME")
        dtUserListing.Columns.Add("EMAILADDRESS")
        Try
            Dim ctx As New PrincipalContext(ContextType.Domain, domain, ouName)
            Dim qbeUser As New UserPrincipal(ctx)
            If Not String.IsNullOrEmpty(searchUser) Then qbeUser.SamAccountName = "*" & searchUser & "*"
            Dim pS As New PrincipalSearcher(qbeUser)
            For Each found In pS.FindAll()
                Dim de As DirectoryEntry = TryCast(found.GetUnderlyingObject(), DirectoryEntry)
                dtUserListing.Rows.Add(de.Properties("SAMAccountName").Value, de.Properties("CN").Value, de.Properties("MAIL").Value)
            Next
            dtUserListing.AcceptChanges()
        Catch ex As Exception
        End Try
        Return dtUserListing
    End Function

    ''' <summary>
    ''' Users of the whole domain, in the same columns as GetOUUserListings.
    ''' </summary>
    Public Function GetOUUserListingsUsingDirectorySearch() As DataTable
        Dim dtUserListing As New DataTable
        dtUserListing.Columns.Add("USERNAME")
        dtUserListing.Columns.Add("FULLNAME")
        dtUserListing.Columns.Add("EMAILADDRESS")
        Try
            Dim searcher As DirectorySearcher = Nothing
            If GetActiveDirectoryUser(searcher) Then
                searcher.Filter = "(&(objectClass=user)(objectCategory=Person))"
                For Each sr As SearchResult In searcher.FindAll()
                    Dim de As DirectoryEntry = sr.GetDirectoryEntry()
                    dtUserListing.Rows.Add(de.Properties("SAMAccountName").Value, de.Properties("cn").Value, de.Properties("mail").Value)
                Next
                dtUserListing.AcceptChanges()
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try
        Return dtUserListing
    End Function

    ''' <summary>
    ''' The account a Windows service runs as, or "" when there is none.
    ''' </summary>
    Public Function getServiceLogon(ByVal serName As String) As String
        Try
            Dim mc As New Management.ManagementObjectSearcher(New Management.SelectQuery(String.Format("select name, startname from Win32_Service where name = '{0}'", serName)))
            For Each service As Management.ManagementObject In mc.Get
                Return service("startname").ToString
            Next
            Return ""
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Opens objDB on a non-empty connection string, closing the one before; the user and group controls share it.
    ''' </summary>
    Friend Sub ConnectDB(ByVal connectionString As String)
        Try
            If connectionString <> "" Then
                If objDB IsNot Nothing Then objDB.closeConnection()
                objDB = New DBOperation.clsSQLDBOperation(connectionString)
            End If
        Catch ex As Exception
            LogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets where the controls run and picks the window icon for it.
    ''' </summary>
    Friend Sub SetUseAt(ByVal value As UseAt)
        _controlUseAt = value
        If value = UseAt.Client Then
            newImage = New Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(DVUserModule), "AppIconClient.ico"))
        ElseIf value = UseAt.Server Then
            newImage = New Icon(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(DVUserModule), "AppIcon.ico"))
        End If
    End Sub

    ''' <summary>
    ''' Logs to the client or server log by ControlUseAt; other places log nothing.
    ''' </summary>
    Friend Sub LogByUseAt(ByVal ex As Exception)
        If _controlUseAt = UseAt.Client Then
            WriteLogError(LogLocation.Client, ex)
        ElseIf _controlUseAt = UseAt.Server Then
            WriteLogError(LogLocation.Server, ex)
        End If
    End Sub

    ''' <summary>
    ''' Logs as LogByUseAt does and shows the error when show_error is on.
    ''' </summary>
    Friend Sub LogError(ByVal ex As Exception)
        LogByUseAt(ex)
        If show_error Then MessageBox.Show(ex.ToString)
    End Sub

    ''' <summary>
    ''' Tells the user why a save stops (the message tag) and puts the cursor in box, where one is given.
    ''' </summary>
    Friend Sub Refuse(ByVal owner As Control, ByVal tag As String, Optional ByVal box As Control = Nothing)
        XtraMessageBox.Show(owner, Message(tag), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
        If box IsNot Nothing Then box.Focus()
    End Sub

    ''' <summary>
    ''' True when a live internal or external user other than uid already has this name, ignoring case.
    ''' </summary>
    Friend Function UserNameTaken(ByVal uname As String, ByVal uid As String) As Boolean
        Return CInt(objDB.storeProcedureScalar("CHECKUSERNAME", New ArrayList From {"UNAME", "UID"}, New ArrayList From {uname, uid})) > 0
    End Function

    ''' <summary>
    ''' True when the licence has no room for one more user of this kind: a read-only user against readOnlyLimit,
    ''' a named user (openFor 0) against namedLimit. Concurrent users (openFor 1) are not counted here.
    ''' </summary>
    Friend Function UserLimitReached(ByVal readOnlyUser As Boolean, ByVal openFor As Integer, ByVal namedLimit As Integer, ByVal readOnlyLimit As Integer) As Boolean
        If readOnlyUser Then
            Return CInt(objDB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND READONLYUSER = 'True'", False)) >= readOnlyLimit
        ElseIf openFor = 0 Then
            Return CInt(objDB.cmdExecuteScalar("SELECT COUNT(USERID) FROM USERMASTER WHERE DELFLAG='1' AND USERTYPE = 0 AND READONLYUSER = 'False'", False)) >= namedLimit
        End If
        Return False
    End Function

    ''' <summary>
    ''' Adds (intSaveMode 1) or updates (2) a user through UPDATEUSER in a transaction and returns its USERID.
    ''' groups holds each group id followed by a comma; upass is kept only when adding.
    ''' </summary>
    Friend Function SaveUser(ByVal intSaveMode As Integer, ByVal authType As Boolean, ByVal uname As String, ByVal upass As String, ByVal fullName As String,
                             ByVal email As String, ByVal desc As String, ByVal groups As String, ByVal appRight As String, ByVal active As Boolean,
                             ByVal uid As String, ByVal readOnlyUser As Boolean, ByVal allowWeb As Boolean, ByVal userType As Integer) As String
        Dim arrParamIn As New ArrayList, arrValueIn As New ArrayList, arrDirIn As New ArrayList, arrTypeIn As New ArrayList, arrSizeIn As New ArrayList
        Dim arrOut As New ArrayList
        ' The lists line up by index; direction 3 (InputOutput) brings the new USERID back.
        arrParamIn.Add("INTID") : arrValueIn.Add(intSaveMode) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.Int) : arrSizeIn.Add(1)
        arrParamIn.Add("AUTHTYPE") : arrValueIn.Add(authType) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.Bit) : arrSizeIn.Add(1)
        arrParamIn.Add("UNAME") : arrValueIn.Add(uname) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.NVarChar) : arrSizeIn.Add(uname.Length)
        arrParamIn.Add("UPASS") : arrValueIn.Add(upass) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.NVarChar) : arrSizeIn.Add(upass.Length)
        arrParamIn.Add("UFULLNAME") : arrValueIn.Add(fullName) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.NVarChar) : arrSizeIn.Add(fullName.Length)
        arrParamIn.Add("UEMAIL") : arrValueIn.Add(email) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.NVarChar) : arrSizeIn.Add(email.Length)
        arrParamIn.Add("UDESC") : arrValueIn.Add(desc) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.NVarChar) : arrSizeIn.Add(desc.Length)
        arrParamIn.Add("GID") : arrValueIn.Add(groups) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.VarChar) : arrSizeIn.Add(groups.Length)
        arrParamIn.Add("APPRIGHT") : arrValueIn.Add(appRight) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.VarChar) : arrSizeIn.Add(appRight.Length)
        arrParamIn.Add("OVERRIDEUSER") : arrValueIn.Add(DBNull.Value) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.Char) : arrSizeIn.Add(6)
        arrParamIn.Add("ACTIVE") : arrValueIn.Add(active) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.Bit) : arrSizeIn.Add(1)
        arrParamIn.Add("UID") : arrValueIn.Add(If(intSaveMode = 1, "0", uid)) : arrDirIn.Add(3) : arrTypeIn.Add(SqlDbType.Char) : arrSizeIn.Add(6)
        arrParamIn.Add("READONLYUSER") : arrValueIn.Add(readOnlyUser) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.Bit) : arrSizeIn.Add(1)
        arrParamIn.Add("ALLOWWEBACCESS") : arrValueIn.Add(allowWeb) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.Bit) : arrSizeIn.Add(1)
        arrParamIn.Add("USERTYPE") : arrValueIn.Add(userType) : arrDirIn.Add(1) : arrTypeIn.Add(SqlDbType.TinyInt) : arrSizeIn.Add(1)
        objDB.BeginTran()
        Try
            objDB.storeProcedureNonQuery("UPDATEUSER", arrParamIn, arrValueIn, arrDirIn, arrOut, arrTypeIn, arrSizeIn)
            objDB.CommitTran()
        Catch
            If objDB.blnTran Then objDB.RollbackTran()
            Throw
        End Try
        Return arrOut(0).ToString.Trim
    End Function
End Module

''' <summary>
''' What PerformSaveClose of the user controls does.
''' </summary>
Public Enum SaveClose
    Close = 0
    Save = 1
End Enum
