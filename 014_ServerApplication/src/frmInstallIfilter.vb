' Downloads an installer package into the temp folder on a background thread, then runs it
' silently with msiexec and shows progress on the form. The Load handler starts a thread running
' Installer. Installer routes every control change through Me.Invoke: the DisplaySafe delegate
' wraps changeLables, and the DisplayPer delegate wraps changePercentage. showDispaly has to be
' assigned before downloadIfilter runs, because the failure branches of downloadIfilter invoke it.
' The download and the install both use the same temp-folder file path.
Imports DevExpress.XtraEditors
Imports System.IO
Imports System.Net
Imports GalbeRio

Public Class frmInstallIfilter
    ''' <summary>
    ''' Assigned in Installer. downloadIfilter also uses it to show the failure message.
    ''' </summary>
    Dim showDispaly As DisplaySafe
    Dim showPercentage As DisplayPer

    Private Sub frmInstallIfilter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The download and install run off the UI thread so the form stays responsive. Every
            ' control update from that thread goes through Me.Invoke.
            Dim newthread As New System.Threading.Thread(AddressOf Installer)
            newthread.Start()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub

    Public Sub Installer()
        Try
            ' Created before downloadIfilter runs, because its error paths invoke this delegate
            ' with "failsql".
            showDispaly = New DisplaySafe(AddressOf changeLables)
            Me.Invoke(showDispaly, "download", True, False)
            If downloadIfilter() Then
                Me.Invoke(showDispaly, "download", False, False)
                ' Wait set to True blocks the worker thread until msiexec exits. The path is
                ' quoted so a temp path with spaces stays one argument. /quiet /qn /norestart
                ' install without any UI and without a reboot.
                Shell("msiexec /i " & """" & Path.GetTempPath() + "\PDFFilter64Setup.msi" & """" & " /quiet /qn /norestart", AppWinStyle.Hide, True)
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub

    Public Function changeLables(ByVal type As String, blnStartStop As Boolean, Wsearch As Boolean) As Boolean

        Try

            ' The type is uppercased, so the lowercase "failsql" sent by downloadIfilter matches
            ' "FAILSQL". Any other value changes nothing but still pumps messages.
            Select Case type.ToUpper(Cl_En)
                Case "DOWNLOAD"
                    If blnStartStop = True Then
                        lblSQLDownload.Visible = True
                        lblSQLDownload_dot.Visible = True
                        peSQLDownload_Process.Visible = True
                        lblSQLDownload_msg.Visible = True
                        lblSQLDownload_Per.Visible = True
                    Else
                        lblSQLDownload.Font = New Font(Me.Font.FontFamily, Me.Font.Size, FontStyle.Strikeout, Me.Font.Unit)
                        lblSQLDownload_dot.Visible = False
                        lblSQLDownload_Done.Visible = True
                        peSQLDownload_Image.Visible = True
                        peSQLDownload_Process.Visible = False
                        lblSQLDownload_msg.Visible = False
                    End If

                Case "FAILSQL"

                    peSQLDownload_Process.Visible = False
                    lblFail.Text = My.Resources.frmSetupSt_lblFail_Text1
                    lblFail.Visible = True
                    btnOk.Size = New System.Drawing.Size(73, 21)
                    btnOk.Text = "OK"
                    btnOk.Visible = True
                Case Else


            End Select
            ' Processes pending paint messages so the visibility and font changes appear at once.
            Application.DoEvents()

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Function

    Public Function downloadIfilter() As Boolean

        Try

            Dim BytesReadTotal As Int64 = 0
            Dim fileSize As Int64
            Dim Response As HttpWebResponse
            ' Removes a leftover copy from an earlier run. A failed delete is only logged, and
            ' FileMode.Create below truncates the file anyway.
            If System.IO.File.Exists(Path.GetTempPath() + "\PDFFilter64Setup.msi") = True Then
                Try
                    System.IO.File.Delete(Path.GetTempPath() + "\PDFFilter64Setup.msi")
                Catch ex As Exception
                    WriteLogServer(ex.ToString)
                End Try

            End If
            Dim Request As HttpWebRequest
            Try
                Request = CType(HttpWebRequest.Create("https://ardownload.adobe.com/pub/adobe/acrobat/win/11.x/PDFFilter64Setup.msi"), HttpWebRequest)
                Request.UseDefaultCredentials = True
                Request.UserAgent = "Melranex"
                ' If the response cannot be obtained, the failure label is shown and False is
                ' returned before any file is created.
                Response = CType(Request.GetResponse, HttpWebResponse)
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                Me.Invoke(showDispaly, "failsql", False, False)
                Return False
            End Try


            showPercentage = New DisplayPer(AddressOf changePercentage)
            ' The response's ContentLength is the denominator of the progress percentage.
            fileSize = Response.ContentLength
            Dim fileStream As FileStream = Nothing
            Try
            fileStream = New FileStream(Path.GetTempPath() + "\PDFFilter64Setup.msi", FileMode.Create)

            While True

                Dim Buffer As Byte() = New Byte(4095) {}
                Dim bytesRead__1 As Int64 = Response.GetResponseStream().Read(Buffer, 0, 4096)
                BytesReadTotal += bytesRead__1
                ' Example: after 8192 bytes of a 16384-byte response, 8192*100/16384 gives 50.
                Dim perc As Int64 = CLng((CDbl((BytesReadTotal * 100)) / fileSize))
                Me.Invoke(showPercentage, perc)
                ' A zero-byte read marks the end of the stream. 100 is reported and the loop ends
                ' before any write.
                If bytesRead__1 = 0 Then
                    Me.Invoke(showPercentage, 100)
                    Exit While
                End If

                fileStream.Write(Buffer, 0, CInt(bytesRead__1))
            End While
            Response.GetResponseStream().Close()
            fileStream.Close()
            Finally
                If fileStream IsNot Nothing Then
                    fileStream.Close()
                End If
                Response.Close()
            End Try
            Request.Abort()
            Request = Nothing
            Return True


        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If
            Me.Invoke(showDispaly, "failsql", False, False)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs on the UI thread through Invoke. Any exception is swallowed so progress updates never
    ''' stop the download.
    ''' </summary>
    Public Sub changePercentage(ByVal Val As Int16)
        Try
            Me.lblSQLDownload_Per.Text = Val & "%"
        Catch
        End Try
    End Sub

    Public Delegate Sub DisplayPer(ByVal val As Int64)
    Public Delegate Function DisplaySafe(ByVal type As String, blnStartStop As Boolean, Wsearch As Boolean) As Boolean

End Class
