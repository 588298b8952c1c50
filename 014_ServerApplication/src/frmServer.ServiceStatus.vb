' Refreshes the services grid so each row shows whether its Windows service is running, which
' account it logs on as, and which action icons apply. For each service, chkServices returns a
' running flag for a short key, and getServiceLogon returns the logon account for the service
' name. Both results go into the row whose Tag column matches. Four rows are always refreshed,
' while the SQL and email-capture rows depend on the flags blnSQLhandleByUS and ShowEmailCapture.
' All steps share one Try, so the first failure stops the remaining rows and is logged rather than
' raised.
Imports DevExpress.XtraGrid.Views.Grid
Imports GalbeRio.ModMain

Partial Public Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' The method has no return value. Its only effects are the cell writes on gvServices and, on
    ''' error, the log entry and optional message box. Rows are processed in a fixed order: SERVER,
    ''' OCR, MISC, ALERT, then SQL and EMAIL when their flags are set.
    ''' </summary>
    Public Sub service_status()
        ' A single handler covers every block. An exception in, say, the OCR lookup leaves the
        ' MISC, ALERT, SQL and EMAIL rows showing whatever they held before this call.
        Try
            ' The key passed to chkServices and the service name passed to getServiceLogon differ
            ' for each service, here "fileserver" and "MelranexFileServer". Both must be changed
            ' together when a service is renamed.
            Dim status As Boolean = chkServices("fileserver")
            ' The logon account is read before branching because the running and stopped branches
            ' both write it to the same column. The asterisk in "Logon As*" is part of the column
            ' name and must match it exactly.
            Dim log_On As String = getServiceLogon("MelranexFileServer")
            ' status chooses between two fixed icon sets. Running writes images 10, 7, 8 and 13 to
            ' Start, Stopped, Restart and Change, while stopped writes 6, 12, 14 and 13. Change
            ' gets index 13 in both cases, so only the first three icons differ with the state.
            If status = True Then
                ' Each call looks the row up again with LocateByValue on the Tag column. The
                ' result therefore does not depend on the row's position or the grid's current
                ' sort, but a row whose Tag is exactly "SERVER" must exist. The Name cell is
                ' overwritten with this literal on every refresh, replacing any other caption.
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SERVER"), "Name", "Melranex Server")

                ' The status text comes from the project resources rather than a literal, so the
                ' running and stopped wording is changed in the resource file, not here.
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SERVER"), "Status", My.Resources.ServiceStatus_Running)
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SERVER"), "Logon As*", log_On)
                ' These indices are positions in the ImageService image list. Inserting or
                ' removing an image there shifts the meaning of every index used in this method.
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SERVER"), "Start", Me.ImageService.Images.Item(10))
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SERVER"), "Stopped", Me.ImageService.Images.Item(7))
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SERVER"), "Restart", Me.ImageService.Images.Item(8))
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SERVER"), "Change", Me.ImageService.Images.Item(13))
            Else
                ' This point is reached only when chkServices returned False, so the stopped icon
                ' set is applied below.
                If status = False Then
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SERVER"), "Name", "Melranex Server")
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SERVER"), "Status", My.Resources.ServiceStatus_Stopped)
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SERVER"), "Logon As*", log_On)
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SERVER"), "Start", Me.ImageService.Images.Item(6))
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SERVER"), "Stopped", Me.ImageService.Images.Item(12))
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SERVER"), "Restart", Me.ImageService.Images.Item(14))
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SERVER"), "Change", Me.ImageService.Images.Item(13))
                End If
            End If
            ' The same status and log_On variables are reused for each service. Every block
            ' assigns both before reading them, so no value carries over from the previous
            ' service. Each block pairs a chkServices key with a service name, here "ocrservice"
            ' with "MelranexOCRSB", and the two must be kept in step.
            status = chkServices("ocrservice")
            log_On = getServiceLogon("MelranexOCRSB")
            If status = True Then
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "OCR"), "Name", "OCR Service")
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "OCR"), "Status", My.Resources.ServiceStatus_Running)
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "OCR"), "Logon As*", log_On)
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "OCR"), "Start", Me.ImageService.Images.Item(10))
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "OCR"), "Stopped", Me.ImageService.Images.Item(7))
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "OCR"), "Restart", Me.ImageService.Images.Item(8))
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "OCR"), "Change", Me.ImageService.Images.Item(13))
            Else
                If status = False Then
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "OCR"), "Name", "OCR Service")
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "OCR"), "Status", My.Resources.ServiceStatus_Stopped)
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "OCR"), "Logon As*", log_On)
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "OCR"), "Start", Me.ImageService.Images.Item(6))
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "OCR"), "Stopped", Me.ImageService.Images.Item(12))
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "OCR"), "Restart", Me.ImageService.Images.Item(14))
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "OCR"), "Change", Me.ImageService.Images.Item(13))
                End If
            End If
            ' The jobs row pairs the key "miscservice" with the service "MelranexJobs". It writes
            ' to the row tagged "MISC" under the caption "Melranex Jobs".
            status = chkServices("miscservice")
            log_On = getServiceLogon("MelranexJobs")
            If status = True Then
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "MISC"), "Name", "Melranex Jobs")
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "MISC"), "Status", My.Resources.ServiceStatus_Running)
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "MISC"), "Logon As*", log_On)
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "MISC"), "Start", Me.ImageService.Images.Item(10))
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "MISC"), "Stopped", Me.ImageService.Images.Item(7))
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "MISC"), "Restart", Me.ImageService.Images.Item(8))
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "MISC"), "Change", Me.ImageService.Images.Item(13))
            Else
                If status = False Then
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "MISC"), "Name", "Melranex Jobs")
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "MISC"), "Status", My.Resources.ServiceStatus_Stopped)
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "MISC"), "Logon As*", log_On)
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "MISC"), "Start", Me.ImageService.Images.Item(6))
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "MISC"), "Stopped", Me.ImageService.Images.Item(12))
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "MISC"), "Restart", Me.ImageService.Images.Item(14))
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "MISC"), "Change", Me.ImageService.Images.Item(13))
                End If
            End If
            ' The alerts row uses the key "alertservices", the service "MelranexAlerts" and the
            ' Tag "ALERT". These are separate strings: the Tag must match the grid row, and the
            ' key must be one chkServices recognises.
            status = chkServices("alertservices")
            log_On = getServiceLogon("MelranexAlerts")
            If status = True Then
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "ALERT"), "Name", "Melranex Alerts")
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "ALERT"), "Status", My.Resources.ServiceStatus_Running)
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "ALERT"), "Logon As*", log_On)
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "ALERT"), "Start", Me.ImageService.Images.Item(10))
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "ALERT"), "Stopped", Me.ImageService.Images.Item(7))
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "ALERT"), "Restart", Me.ImageService.Images.Item(8))
                Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "ALERT"), "Change", Me.ImageService.Images.Item(13))
            Else
                If status = False Then
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "ALERT"), "Name", "Melranex Alerts")
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "ALERT"), "Status", My.Resources.ServiceStatus_Stopped)
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "ALERT"), "Logon As*", log_On)
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "ALERT"), "Start", Me.ImageService.Images.Item(6))
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "ALERT"), "Stopped", Me.ImageService.Images.Item(12))
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "ALERT"), "Restart", Me.ImageService.Images.Item(14))
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "ALERT"), "Change", Me.ImageService.Images.Item(13))
                End If
            End If
            ' The SQL row is refreshed only when blnSQLhandleByUS is True. Otherwise neither
            ' chkServices nor getServiceLogon is called for it, and that row keeps whatever the
            ' grid already shows.
            If blnSQLhandleByUS = True Then
                status = chkServices("sqlservices")
                ' MSSQL$MELRANEX follows the Windows service naming for a named SQL Server
                ' instance, here the MELRANEX instance.
                log_On = getServiceLogon("MSSQL$MELRANEX")
                ' The same two icon sets as for the other services are used here, written to the
                ' row tagged "SQL".
                If status = True Then
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SQL"), "Name", "MS SQL Server(Melranex)")
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SQL"), "Status", My.Resources.ServiceStatus_Running)
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SQL"), "Logon As*", log_On)
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SQL"), "Start", Me.ImageService.Images.Item(10))
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SQL"), "Stopped", Me.ImageService.Images.Item(7))
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SQL"), "Restart", Me.ImageService.Images.Item(8))
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SQL"), "Change", Me.ImageService.Images.Item(13))
                Else
                    If status = False Then
                        Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SQL"), "Name", "MS SQL Server(Melranex)")
                        Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SQL"), "Status", My.Resources.ServiceStatus_Stopped)
                        Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SQL"), "Logon As*", log_On)
                        Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SQL"), "Start", Me.ImageService.Images.Item(6))
                        Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SQL"), "Stopped", Me.ImageService.Images.Item(12))
                        Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SQL"), "Restart", Me.ImageService.Images.Item(14))
                        Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "SQL"), "Change", Me.ImageService.Images.Item(13))
                    End If
                End If
            End If
            ' Email capture is refreshed only when ShowEmailCapture is set. With the flag off, its
            ' row is left untouched and no service lookup is made, the same rule the SQL block
            ' follows.
            If ShowEmailCapture Then
                ' This key is written in upper case, unlike the lower-case keys passed for the
                ' other services, and it reaches chkServices exactly as written.
                status = chkServices("EMAILCAP")
                log_On = getServiceLogon("MelranexEmailCapture")
                If status = True Then
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "EMAIL"), "Name", "Melranex Email Capture")
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "EMAIL"), "Status", My.Resources.ServiceStatus_Running)
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "EMAIL"), "Logon As*", log_On)
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "EMAIL"), "Start", Me.ImageService.Images.Item(10))
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "EMAIL"), "Stopped", Me.ImageService.Images.Item(7))
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "EMAIL"), "Restart", Me.ImageService.Images.Item(8))
                    Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "EMAIL"), "Change", Me.ImageService.Images.Item(13))
                Else
                    If status = False Then
                        Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "EMAIL"), "Name", "Melranex Email Capture")
                        Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "EMAIL"), "Status", My.Resources.ServiceStatus_Stopped)
                        Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "EMAIL"), "Logon As*", log_On)
                        Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "EMAIL"), "Start", Me.ImageService.Images.Item(6))
                        Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "EMAIL"), "Stopped", Me.ImageService.Images.Item(12))
                        Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "EMAIL"), "Restart", Me.ImageService.Images.Item(14))
                        Me.gvServices.SetRowCellValue(Me.gvServices.LocateByValue("Tag", "EMAIL"), "Change", Me.ImageService.Images.Item(13))
                    End If
                End If
            End If
        Catch ex As Exception
            ' The full exception text from ToString, including the stack trace, is always written
            ' to the server log. A failure is therefore recorded even when no message is shown.
            WriteLogServer(ex.ToString)
            ' A message box appears only when Show_Error is True. With it False, the refresh stops
            ' without any sign on screen, and only the log records the failure.
            If Show_Error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class
