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
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Public Function Message(ByVal tag As String) As String
        Try
            Return LocRM.GetString(tag)
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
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
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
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
End Module

''' <summary>
''' What PerformSaveClose of the user controls does.
''' </summary>
Public Enum SaveClose
    Close = 0
    Save = 1
End Enum
