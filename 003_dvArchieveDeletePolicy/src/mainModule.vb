' Shared process-wide state lives here: one database connection object, the client/server mode
' that decides which log location errors go to, a resource manager for localized text, and an
' application icon. OpenConnection must run before GetNamePath, because GetNamePath calls objDB
' directly. Every helper catches its own exceptions and logs them by mode, so callers get a
' fallback value or nothing instead of an exception.
Imports System
Imports System.Resources
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.Data
Imports DBOperation
Imports Microsoft.Win32
Imports MelraNexApp
Imports DevExpress.XtraEditors
Imports GalbeRio

Public Module mainModule
    Public _ConString As String = ""
    Public _controlUseAt As UseAt = UseAt.Client
    Public arrParam, arrValue As ArrayList
    Friend objDB As clsSQLDBOperation
    Public Enum UseAt
        Client
        Server
        ' The names frmEntry and the Server Manager use for Client and Server.
        Desktop = Client
        dvServerModule = Server
    End Enum
    ''' <summary>
    ''' An empty string leaves the current connection as it is. Any other string first closes the
    ''' old connection, so only one objDB exists at a time. If the constructor throws, objDB is left
    ''' Nothing.
    ''' </summary>
    Sub OpenConnection(ByVal ConnectionString As String)
        Try
            If ConnectionString <> "" Then
                CloseConnection()
                objDB = New clsSQLDBOperation(ConnectionString)
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' objDB is cleared only after closeConnection succeeds. If closing throws, the old object
    ''' stays assigned.
    ''' </summary>
    Private Sub CloseConnection()
        Try
            If Not objDB Is Nothing Then
                objDB.closeConnection()
                objDB = Nothing
            End If
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Public newImage As System.Drawing.Icon
    Public Sub LoadApplicationIcon(ByVal frm As System.Windows.Forms.Form)
        Try
            ' newImage must be assigned before this is called, or the form gets whatever newImage
            ' currently holds.
            frm.Icon = newImage
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
    Public msgForm As XtraMessageBox
    Public LocRM As ResourceManager
    Function Message(ByVal tag As String) As String
        Try
            ' A tag missing from the resources gives Nothing. Any exception, such as LocRM not
            ' being set, is logged and gives an empty string.
            Return LocRM.GetString(tag)
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            Return ""
        End Try
    End Function
   
    Public _UserId As String

    Public Sub OptimizeMemory()
        Try
            ' Passing -1 for both the minimum and maximum asks Windows to trim the process working
            ' set as far as it can.
            SetProcessWorkingSetSize(Process.GetCurrentProcess().Handle, New IntPtr(-1), New IntPtr(-1))
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Private Declare Auto Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal procHandle As IntPtr, ByVal min As IntPtr, ByVal max As IntPtr) As Boolean

    Public Function GetNamePath(ByVal filefolderid As String, Optional ByVal stateDelete As String = "N") As String
        Dim arrPar As ArrayList
        Dim arrVal As ArrayList
        Try
            arrPar = New ArrayList
            arrVal = New ArrayList
            Dim arrDir As New ArrayList
            Dim arrTP As New ArrayList
            Dim arrTD As New ArrayList
            Dim arrSize As New ArrayList
            ' Only the first 10 characters are sent as Char(10), so "0000000123ABC" becomes
            ' "0000000123". An id shorter than 10 characters throws and falls through to the
            ' catch.
            arrPar.Add("ID") : arrVal.Add(filefolderid.Substring(0, 10)) : arrSize.Add(1)
            arrTP.Add(SqlDbType.Char) : arrTD.Add(10)
            ' STATE is sent as Char(1) and defaults to "N".
            arrPar.Add("STATE") : arrVal.Add(stateDelete) : arrSize.Add(1)
            arrTP.Add(SqlDbType.Char) : arrTD.Add(1)

            Return objDB.storeProcedureScalar("DBO.[NAMEPATH]", arrPar, arrVal, arrSize, arrDir, arrTP, arrTD)
        Catch ex As Exception
            If _controlUseAt = UseAt.Client Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            ' Every failure, including an unopened connection, returns this fixed text instead of
            ' an error.
            Return "Location deleted"
        Finally
            arrPar = Nothing
            arrVal = Nothing
        End Try
    End Function

End Module
