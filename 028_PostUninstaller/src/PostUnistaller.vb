' Runs an uninstall sequence on a worker thread that starts when the form loads, and reports each
' stage back to the form. Uninstaller calls Display through Invoke before and after each stage, so
' control changes happen on the UI thread while the removal work blocks only the worker. Stage 1
' only pauses. Stage 2 stops two Windows services, runs the setup program from the startup folder
' to remove the SQL instance, and deletes that folder. Stage 3 waits and closes the form.
Imports System.IO
Imports System.Threading
Imports System.ServiceProcess
Public Class PostUnistaller
    ''' <summary>
    ''' The signature matches Display, so it can be passed to Invoke with a stage code and a
    ''' start/stop flag.
    ''' </summary>
    Delegate Sub DisplaySafe(ByVal val As String, ByVal blnStartStop As Boolean)
    Dim showDisplay As DisplaySafe
    Private Sub PostUnistaller_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Work runs off the UI thread so the form keeps painting while services stop and setup
            ' runs; Load returns at once.
            Dim TUninstaller = New Thread(New ThreadStart(Sub()
                                                              Uninstaller()
                                                          End Sub))
            TUninstaller.Start()
        Catch ex As Exception

        End Try


    End Sub

    Function Uninstaller() As Boolean
        Try
            showDisplay = New DisplaySafe(AddressOf Me.Display)
            ' Invoke blocks until Display finishes on the UI thread, so each label change is shown
            ' before the next stage begins.
            Invoke(showDisplay, {"1", True})
            RemoveMelranex()
            Invoke(showDisplay, {"1", False})

            Invoke(showDisplay, {"2", True})
            RemoveSQL()
            DeleteFolder(Application.StartupPath)
            Invoke(showDisplay, {"2", False})

            Invoke(showDisplay, {"3", True})

            ' Runs after the stage-3 call has returned, which is after the form has closed.
            DeleteFolder(Application.StartupPath)

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Function

    Public Sub Display(ByVal val As String, blnStartStop As Boolean)
        Try
            Select Case val
                Case "1" 'Melranex
                    If blnStartStop Then
                        Me.MelranexService.Visible = True
                        Me.pbMelranex.Visible = True
                    Else
                        Me.pbMelranex.Visible = False
                        Me.lblDoneMelranex.Visible = True
                    End If
                    System.Windows.Forms.Application.DoEvents()
                Case "2" 'SQL
                    If blnStartStop Then
                        Me.lblSQLService.Visible = True
                        Me.lblwait.Visible = True
                        Me.pbSQL.Visible = True
                    Else
                        Me.lblwait.Visible = False
                        Me.lblDoneSQL.Visible = True
                        Me.pbSQL.Visible = False
                    End If
                    System.Windows.Forms.Application.DoEvents()
                Case "3" 'Sleep and close
                    ' Sleeping on the UI thread keeps the finished labels on screen for three
                    ' seconds before the form closes.
                    Thread.Sleep(3000)
                    Close()

            End Select
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Public Function RemoveSQL() As Boolean
        Dim blnComplete As Boolean
        Try
            Thread.Sleep(10000)
            Try
                Try
                    ' The service name is built as MSSQL$MELRANEX. If Stop throws on a stopped or
                    ' missing service, the SQLBrowser stop is also skipped, but setup still runs.
                    Using objService1 As ServiceController = New ServiceController("MSSQL" & "$" & "MELRANEX")
                        objService1.Refresh()
                        objService1.Stop()
                        ' WaitForStatus has no timeout here, so this blocks until the service
                        ' reports Stopped.
                        objService1.WaitForStatus(ServiceControllerStatus.Stopped)
                    End Using


                    Using objService2 As ServiceController = New ServiceController("SQLBrowser")
                        objService2.Refresh()
                        objService2.Stop()
                        objService2.WaitForStatus(ServiceControllerStatus.Stopped)
                    End Using
                Catch ex As Exception
                End Try
                ' With Wait set to True, Shell blocks until SETUP.EXE exits; blnComplete becomes
                ' True once it returns, and the setup result is not examined.
                Shell(Chr(34) & Application.StartupPath & "\SETUP.EXE" & Chr(34) & " /Q " & "/ACTION=UNINSTALL /INSTANCENAME=MELRANEX " & "/FEATURES=SQLENGINE /HIDECONSOLE", AppWinStyle.Hide, True)
                blnComplete = True
            Catch ex As Exception
                blnComplete = False
            End Try
        Catch ex As Exception
            blnComplete = False
        End Try
        Return blnComplete
    End Function

    Public Function RemoveMelranex() As Boolean
        Try
            Thread.Sleep(2000)
        Catch ex As Exception
        End Try
    End Function

    Public Function is64Bit() As Boolean
        Dim value As Boolean = False

        ' A value for ProgramFiles(x86) is treated as a 64-bit OS; an unset variable leaves the
        ' result False.
        If Not Environment.GetEnvironmentVariable("ProgramFiles(x86)") Is Nothing OrElse Environment.GetEnvironmentVariable("ProgramFiles(x86)") <> "" Then
            ' 64 bit OS 
            value = True

        End If
        Return value
    End Function

    ''' <summary>
    ''' Deletes depth-first: subfolders recurse before files, and attributes are reset to Normal so
    ''' read-only items can be removed. Any failure silently stops this level and leaves the rest in
    ''' place.
    ''' </summary>
    Private Sub DeleteFolder(ByVal dirName As String)
        Try
            Dim dir As DirectoryInfo = New DirectoryInfo(dirName)
            'delete sub folders
            Dim subDirs As DirectoryInfo() = dir.GetDirectories()
            Dim i As Short
            For i = 0 To subDirs.Length - 1
                DeleteFolder(subDirs(i).FullName)
            Next
            'delete files
            Dim files As FileInfo() = dir.GetFiles()
            For i = 0 To files.Length - 1
                files(i).Attributes = FileAttributes.Normal
                System.IO.File.Delete(files(i).FullName)
            Next
            'delete directory
            dir.Attributes = FileAttributes.Normal
            System.IO.Directory.Delete(dirName)
        Catch ex As Exception
        End Try
    End Sub

End Class
