' Shared helpers for a workflow module: it keeps one database connection in objDB, a resource
' manager and an icon for forms, and settings such as the connection string, user id and HTML
' location in module-level fields. OpenConnection must run before GetUserFromUserIndex, which
' queries through objDB. Each helper catches its own exceptions, writes them to the client or
' server log chosen by _controlUseAt, and returns a neutral value ("" or False) instead of
' rethrowing.
Imports GalbeRio
Imports GalbeRio.ModMain
Imports DBOperation
Imports dvAttachment
Imports DevExpress.XtraEditors
Imports System.Reflection
Imports System.Resources
Imports DevExpress

Public Module mainmodule
    Public Enum UseAt
        Client
        Server
        ' The Server Manager's name for Server (it sets ControlUseAt to 1 as well).
        dvServerModule = Server
    End Enum
    ''' <summary>
    ''' Every catch block reads this to pick the log location. It defaults to Client, so server-side
    ''' callers must set it before any error occurs.
    ''' </summary>
    Public _controlUseAt As UseAt = UseAt.Client
    Public _ConString As String = ""

    Public arrParam As ArrayList
    Public arrValue As ArrayList
    Friend objDB As clsSQLDBOperation
    Public newImage As System.Drawing.Icon
    Public msgForm As DevExpress.XtraEditors.XtraMessageBox
    Public LocRM As System.Resources.ResourceManager
    Public _HtmlFileLocation As String
    Public _UserId As String

    Public Sub OpenConnection(ByVal ConnectionString As String)
        Try
            If ConnectionString <> "" Then
                ' Any previous connection is closed before objDB takes the new one, so objDB never
                ' holds two. An empty string keeps the current connection.
                Dim newDB As clsSQLDBOperation = New clsSQLDBOperation(ConnectionString)
                CloseConnection()
                objDB = newDB
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Private Sub CloseConnection()
        Try
            If Not objDB Is Nothing Then
                objDB.closeConnection()
                objDB = Nothing
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' A Nothing form, or any failure while setting the icon, is logged and the form is left as it
    ''' was.
    ''' </summary>
    Public Sub LoadApplicationIcon(ByVal frm As Form)
        Try
            frm.Icon = newImage
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Looks up a localized string by tag in LocRM. If LocRM is not yet set or the lookup throws,
    ''' the error is logged and "" is returned.
    ''' </summary>
    Public Function Message(ByVal tag As String) As String
        Try
            Return LocRM.GetString(tag)
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
            Return ""
        End Try
    End Function
    Public Sub OptimizeMemory()
        Try


            ' Passing -1 for both sizes asks Windows to trim the process working set as far as it
            ' can. Pages are faulted back in on demand, so this lowers the resident memory only
            ' for a while.
            Dim pHandle = Process.GetCurrentProcess().Handle
            SetProcessWorkingSetSize(pHandle, New IntPtr(-1), New IntPtr(-1))
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Public Function GetUserFromUserIndex(ByVal ID As String) As String
        Try
            ' Single quotes in ID are doubled so the value stays inside the quoted literal; for
            ' example, O'Brien becomes 'O''Brien'.
            Dim strCmdTxt As String = "SELECT PROPERTYNAME FROM PROPERTIES WHERE PROPERTYID='" & Replace(ID, "'", "''") & "'"
            Dim ObjUser As String = CStr(objDB.cmdExecuteScalar(strCmdTxt, False))
            ' A result of "-1" reaches callers as an empty name, the same value a failed query
            ' returns.
            If ObjUser = "-1" Then
                Return ""
            Else
                Return ObjUser
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
            Return ""
        End Try
    End Function
    Public Function GetWFUserGroupName(ByVal ID As String) As String
        Try
            ' Only the six fixed ids WR0001 to WR0006 map to resource strings. Any other id,
            ' including Nothing, gives "".
            Select Case ID
                Case "WR0001"
                    Return My.Resources.Resources.WRManager
                Case "WR0002"
                    Return My.Resources.Resources.WRWatchers
                Case "WR0003"
                    Return My.Resources.Resources.WRInitiators
                Case "WR0004"
                    Return My.Resources.Resources.WRParticipants
                Case "WR0005"
                    Return My.Resources.Resources.WRInitiatorUser
                Case "WR0006"
                    Return My.Resources.Resources.WRDocumentOwner
                Case Else
                    Return ""
            End Select
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
            Return ""
        End Try
    End Function
    Public Function IsValidEmailAddress(ByVal adr As String) As Boolean
        Try
            Dim rper As New System.Text.RegularExpressions.Regex("^([\w-]+\.)*?[\w-]+@[\w-]+\.([\w-]+\.)*?[\w]+$")
            IsValidEmailAddress = rper.Match(adr).Success
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(ModMain.LogLocation.Server, ex)
            End If
            Return False
        End Try
    End Function
    Public Function GetGuID() As String
        ' Returns a new random Guid in its default 36-character hyphenated form.
        Return Guid.NewGuid().ToString()
    End Function
    ''' <summary>
    ''' This Win32 entry point is used only by OptimizeMemory. SetLastError lets a failure code be
    ''' read through Marshal.GetLastWin32Error.
    ''' </summary>
    <Runtime.InteropServices.DllImport("kernel32.dll", EntryPoint:="SetProcessWorkingSetSize", CharSet:=Runtime.InteropServices.CharSet.Auto, SetLastError:=True)> _
    Private Function SetProcessWorkingSetSize(ByVal procHandle As IntPtr, ByVal min As IntPtr, ByVal max As IntPtr) As Boolean
    End Function

End Module
