' Registers a Windows service with the Service Control Manager through direct advapi32 calls, and
' can remove one again. Main opens the manager with create rights, creates an auto-start,
' own-process service pointing at a fixed executable, starts it, then closes the service handle
' before the manager handle. UnInstallService takes the reverse path: it gets a manager handle,
' opens the service for delete, calls DeleteService, closes both handles and reports the outcome
' as a Boolean. Each handle is compared against zero before use, and the two methods share no
' state.
Imports System.ServiceProcess

Namespace SvcInstaller
    Class ServiceInstaller

        ''' <summary>
        ''' Passing Nothing for the machine and database names targets the local machine's active
        ''' services database; a zero handle means the call failed.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport("advapi32.dll")> _
        Public Shared Function OpenSCManager(ByVal lpMachineName As String, ByVal lpSCDB As String, ByVal scParameter As Integer) As IntPtr
        End Function

        ''' <summary>
        ''' Returns a zero handle on failure; callers detect this by comparing ToInt32 against zero.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport("Advapi32.dll")> _
        Public Shared Function CreateService(ByVal SC_HANDLE As IntPtr, ByVal lpSvcName As String, ByVal lpDisplayName As String, ByVal dwDesiredAccess As Integer, ByVal dwServiceType As Integer, ByVal dwStartType As Integer, ByVal dwErrorControl As Integer, ByVal lpPathName As String, ByVal lpLoadOrderGroup As String, ByVal lpdwTagId As Integer, ByVal lpDependencies As String, ByVal lpServiceStartName As String, ByVal lpPassword As String) As IntPtr
        End Function

        <System.Runtime.InteropServices.DllImport("advapi32.dll")> _
        Public Shared Sub CloseServiceHandle(ByVal SCHANDLE As IntPtr)
        End Sub

        <System.Runtime.InteropServices.DllImport("advapi32.dll")> _
        Public Shared Function StartService(ByVal SVHANDLE As IntPtr, ByVal dwNumServiceArgs As Integer, ByVal lpServiceArgVectors As String) As Integer
        End Function

        ''' <summary>
        ''' UnInstallService passes the DELETE access mask as the third argument, which the API
        ''' takes as the requested access to the service.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport("advapi32.dll", SetLastError:=True)> _
        Public Shared Function OpenService(ByVal SCHANDLE As IntPtr, ByVal lpSvcName As String, ByVal dwNumServiceArgs As Integer) As IntPtr
        End Function

        ''' <summary>
        ''' A nonzero result means the service was marked for deletion; zero means the call failed.
        ''' </summary>
        <System.Runtime.InteropServices.DllImport("advapi32.dll")> _
        Public Shared Function DeleteService(ByVal SVHANDLE As IntPtr) As Integer
        End Function

        <System.Runtime.InteropServices.DllImport("kernel32.dll")> _
        Public Shared Function GetLastError() As Integer
        End Function

        Private _servicePath, _serviceName, _serviceDisplayName As String

        <STAThread()> _
        Private Shared Sub Main(ByVal args As String())
            Dim strServiceBinExe As String = "D:\caltafen\Project\Test Application\installService\installService\bin\Release\installService.exe"
            Dim strServiceName As String = "installService"
            Dim strDisplayName As String = "Install Service"

            Dim SC_MANAGER_CREATE_SERVICE As Integer = &H2
            Dim SERVICE_WIN32_OWN_PROCESS As Integer = &H10
            Dim SERVICE_ERROR_NORMAL As Integer = &H1
            Dim STANDARD_RIGHTS_REQUIRED As Integer = &HF0000
            Dim SERVICE_QUERY_CONFIG As Integer = &H1
            Dim SERVICE_CHANGE_CONFIG As Integer = &H2
            Dim SERVICE_QUERY_STATUS As Integer = &H4
            Dim SERVICE_ENUMERATE_DEPENDENTS As Integer = &H8
            Dim SERVICE_START As Integer = &H10
            Dim SERVICE_STOP As Integer = &H20
            Dim SERVICE_PAUSE_CONTINUE As Integer = &H40
            Dim SERVICE_INTERROGATE As Integer = &H80
            Dim SERVICE_USER_DEFINED_CONTROL As Integer = &H100
            ' Combines to &HF01FF: the required standard rights &HF0000 plus each service-specific
            ' right from &H1 through &H100, which together sum to &H1FF.
            Dim SERVICE_ALL_ACCESS As Integer = (STANDARD_RIGHTS_REQUIRED Or SERVICE_QUERY_CONFIG Or SERVICE_CHANGE_CONFIG Or SERVICE_QUERY_STATUS Or SERVICE_ENUMERATE_DEPENDENTS Or SERVICE_START Or SERVICE_STOP Or SERVICE_PAUSE_CONTINUE Or SERVICE_INTERROGATE Or SERVICE_USER_DEFINED_CONTROL)
            Dim SERVICE_AUTO_START As Integer = &H2

            Try
                ' Only create-service rights are requested, which is all CreateService needs from
                ' this handle.
                Dim sc_handle As IntPtr = OpenSCManager(Nothing, Nothing, SC_MANAGER_CREATE_SERVICE)

                If sc_handle.ToInt32() <> 0 Then
                    ' No load-order group, dependencies, account or password are given, so the
                    ' service runs under the default LocalSystem account; the tag id argument is
                    ' 0.
                    Dim sv_handle As IntPtr = CreateService(sc_handle, strServiceName, strDisplayName, SERVICE_ALL_ACCESS, SERVICE_WIN32_OWN_PROCESS, SERVICE_AUTO_START, SERVICE_ERROR_NORMAL, strServiceBinExe, Nothing, 0, Nothing, Nothing, Nothing)

                    ' On failure only the manager handle exists, so it alone is closed and no
                    ' start is attempted.
                    If sv_handle.ToInt32() = 0 Then
                        CloseServiceHandle(sc_handle)
                    Else
                        ' No start arguments are passed; handles are then closed in reverse order
                        ' of opening.
                        StartService(sv_handle, 0, Nothing)
                        CloseServiceHandle(sv_handle)
                        CloseServiceHandle(sc_handle)
                    End If
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End Sub

        ''' <summary>
        ''' Returns True only when the manager opens, the service opens with DELETE access and
        ''' DeleteService succeeds; a failure at any step returns False after closing whatever
        ''' handle was already open.
        ''' </summary>
        Public Function UnInstallService(ByVal svcName As String) As Boolean
            Dim GENERIC_WRITE As Integer = &H40000000
            Dim sc_hndl As IntPtr = OpenSCManager(Nothing, Nothing, GENERIC_WRITE)

            If sc_hndl.ToInt32() <> 0 Then
                Dim DELETE As Integer = &H10000
                Dim svc_hndl As IntPtr = OpenService(sc_hndl, svcName, DELETE)

                If svc_hndl.ToInt32() <> 0 Then
                    Dim i As Integer = DeleteService(svc_hndl)
                    ' The service handle is closed before the result is examined, so it is
                    ' released on both outcomes.
                    CloseServiceHandle(svc_hndl)
                    If i <> 0 Then
                        CloseServiceHandle(sc_hndl)
                        Return True
                    Else
                        CloseServiceHandle(sc_hndl)
                        Return False
                    End If
                Else
                    CloseServiceHandle(sc_hndl)
                    Return False
                End If
            Else
                ' No handle was obtained here, so there is nothing to close.
                Return False
            End If
        End Function
    End Class
End Namespace
