' Sends the queued immediate emails, one pass per call. The timer callback opens a private
' connection, reloads the SMTP settings from the database and, only when alerts are enabled, reads
' the PENDING rows through GET_EMAILQUEUEIMMEDIATE. Each row is sent and then marked DONE, or FAIL
' with the returned error text, through UPDATEEMAILQUEUEIMMEDIATE before the next row is sent. The
' service creates one instance per five-second tick and disposes it afterwards, which releases the
' connection object.
Imports DBOperation
Imports GalbeRio
Public Class EmailQueueImmediate
    Implements IDisposable
    Public Sub tmrEmailQueueImmediate_TimerCallBack()
        Try
            ' A new connection object is created for each pass, and Dispose releases it. When the
            ' connection cannot open, the pass ends quietly with no settings reload and nothing
            ' sent.
            objDB = New clsSQLDBOperation(connectionString)
            objDB.OpenConnection()
            If objDB.blnConOpen = False Then
                Exit Sub
            End If
            ' Reloading here means changed SMTP settings, the alerts switch and a new
            ' EMAILCHECKFREQ all take effect within about five seconds.
            SetEmailAlertFlagsToRegistry()
            If SMTPSettings.EnableEmailAlerts = True Then
                SendEmailFromQueueImmediate()
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        Finally
        End Try
    End Sub
    Private Sub SendEmailFromQueueImmediate()
        Dim objparamNames As ArrayList = New ArrayList
        Dim objparamValues As ArrayList = New ArrayList
        Dim dtToSendEmail As DataTable = New DataTable
        Dim objOPBytes As ArrayList = New ArrayList
        Try
            Dim Status As String
            objparamNames.Clear()
            objparamValues.Clear()
            objparamNames.Add("SENDSTATUS")
            objparamValues.Add("PENDING")
            dtToSendEmail.Clear()
            dtToSendEmail = objDB.storeProcedureDataTable("GET_EMAILQUEUEIMMEDIATE", objparamNames, objparamValues, Nothing)
            For i As Integer = 0 To dtToSendEmail.Rows.Count - 1
                ' An EMAILFROM of the form A♠B is split. A goes to the last argument, where other
                ' rows get SMTPSettings.SenderName, and B goes to the position where other rows
                ' get the whole EMAILFROM. Any text after a second ♠ is ignored.
                If dtToSendEmail.Rows(i).Item("EMAILFROM").ToString().Contains("♠") Then
                    Dim arrsplit() As String = dtToSendEmail.Rows(i).Item("EMAILFROM").ToString().Split("♠")
                    Status = DVSendEmail.clsSendEmail.SendEmail(dtToSendEmail.Rows(i).Item("EMAILTO").ToString(), "", "", arrsplit(1), dtToSendEmail.Rows(i).Item("EMAILSUBJECT").ToString(), dtToSendEmail.Rows(i).Item("EMAILBODY").ToString(), objOPBytes, SMTPSettings.SMTPHost, SMTPSettings.PortNo, SMTPSettings.UserName, SMTPSettings.Pwd, SMTPSettings.EnabledSSL, arrsplit(0))
                Else
                    Status = DVSendEmail.clsSendEmail.SendEmail(dtToSendEmail.Rows(i).Item("EMAILTO").ToString(), "", "", dtToSendEmail.Rows(i).Item("EMAILFROM").ToString(), dtToSendEmail.Rows(i).Item("EMAILSUBJECT").ToString(), dtToSendEmail.Rows(i).Item("EMAILBODY").ToString(), objOPBytes, SMTPSettings.SMTPHost, SMTPSettings.PortNo, SMTPSettings.UserName, SMTPSettings.Pwd, SMTPSettings.EnabledSSL, SMTPSettings.SenderName)
                End If
                objparamNames.Clear()
                objparamValues.Clear()
                objparamNames.Add("NEWSENDSTATUS")
                objparamNames.Add("SRNO")
                objparamNames.Add("ERRMSG")
                ' SendEmail returns an empty string on success. Any other text is treated as the
                ' failure reason and stored in ERRMSG.
                If Status = "" Then
                    objparamValues.Add("DONE")
                    objparamValues.Add(dtToSendEmail.Rows(i)("ID"))
                    objparamValues.Add(DBNull.Value)
                Else
                    objparamValues.Add("FAIL")
                    objparamValues.Add(dtToSendEmail.Rows(i)("ID"))
                    objparamValues.Add(Status)
                End If
                ' Each row is updated right after its send. If an exception ends the loop, rows
                ' already sent keep their new status, and the remaining rows stay as they were for
                ' a later pass.
                objDB.storeProcedureNonQuery("UPDATEEMAILQUEUEIMMEDIATE", objparamNames, objparamValues)
            Next
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        Finally
            dtToSendEmail.Dispose()
            objparamNames = Nothing
            objparamValues = Nothing
            objOPBytes = Nothing
        End Try
    End Sub
    Private disposedValue As Boolean

    Dim objDB As clsSQLDBOperation

    ' This code added by Visual Basic to correctly implement the disposable pattern.

    ' IDisposable
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' disposedValue makes a second Dispose call do nothing.
        If Not Me.disposedValue Then
            If disposing Then
                objDB.Dispose()
                objDB = Nothing
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
