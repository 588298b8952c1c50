' Holds the state shared across the service: the connection string, the alert-queue timer and its
' period in minutes, the cleanup busy flag and the service flags. SetEmailAlertFlagsToRegistry
' reads the TAGCATEGORY 0 rows of SERVERSETTINGS into SMTPSettings and writes nothing to the
' registry. OnStart calls it once before any timer exists, and each immediate-queue pass calls it
' again, so it also reschedules timerIndex when the stored check frequency changes.
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports DBOperation
Imports GalbeRio
Imports System.Globalization
Module mainMod
    Public connectionString As String
    Public Cl As CultureInfo = New System.Globalization.CultureInfo("en-US", True)
    Public hostname As String
    Public sqlcon As SqlConnection
    Public blnDBservice As Boolean
    Public blnOCRservice As Boolean
    Public blnFileServerService As Boolean
    Public timerIndex As System.Threading.Timer
    ''' <summary>
    ''' Defaults to 5 minutes. OnStart overwrites it from the registry, and
    ''' SetEmailAlertFlagsToRegistry overwrites it from the database.
    ''' </summary>
    Public EMAILCHECKFREQ As Integer = 5
    Public blnAutoWFActionCheck As Boolean = True
    ''' <summary>
    ''' Busy flag for the expired shared-space cleanup, cleared and restored by its timer callback
    ''' in Email.
    ''' </summary>
    Public blnDeletingExpiredSharedSpace As Boolean = True
    Public localPreDB As DataTable = Nothing

    Public Sub SetEmailAlertFlagsToRegistry()

        Dim dtEmailsettings As New DataTable
        Dim objDB As clsSQLDBOperation = Nothing

        Try
            objDB = New clsSQLDBOperation(connectionString)
            objDB.OpenConnection()

            ' When the connection fails, the previous SMTPSettings values stay in place. Exit Sub
            ' still runs the Finally block below.
            If objDB.blnConOpen = False Then
                Exit Sub
            End If
            dtEmailsettings.Rows.Clear()
            dtEmailsettings = objDB.cmdDataTable("SELECT * FROM SERVERSETTINGS WHERE TAGCATEGORY=0")
            ' With no category-0 rows, nothing is changed.
            If dtEmailsettings.Rows.Count > 0 Then
                Dim dr() As DataRow

                ' Each tag is read as dr(0), so a missing tag throws IndexOutOfRangeException into
                ' the Catch. Settings assigned before it take the new values, and those after it
                ' keep the old ones.
                dr = dtEmailsettings.Select("TAGNAME ='SMTPHOST'")
                SMTPSettings.SMTPHost = dr(0).Item("TAGVAL").ToString

                dr = dtEmailsettings.Select("TAGNAME ='SMTPPORTNO'")
                SMTPSettings.PortNo = dr(0).Item("TAGVAL").ToString

                dr = dtEmailsettings.Select("TAGNAME ='SMTPUSERNAME'")
                SMTPSettings.UserName = dr(0).Item("TAGVAL").ToString

                dr = dtEmailsettings.Select("TAGNAME ='SMTPPWD'")
                Dim strEncPwd As String = dr(0).Item("TAGVAL").ToString
                ' An empty stored password stays empty instead of being decrypted. The client ID
                ' and client secret below follow the same rule.
                SMTPSettings.Pwd = If(strEncPwd = "", "", GalbeRio.ModMain.DecryptString(strEncPwd, "", False))

                dr = dtEmailsettings.Select("TAGNAME ='ENABLEDSSL'")
                ' Convert.ToBoolean accepts only True or False text, in any letter case. Any other
                ' text throws and ends the load at this tag.
                SMTPSettings.EnabledSSL = Convert.ToBoolean(dr(0).Item("TAGVAL"))

                dr = dtEmailsettings.Select("TAGNAME ='SENDEREMAIL'")
                SMTPSettings.SenderEmail = dr(0).Item("TAGVAL").ToString

                dr = dtEmailsettings.Select("TAGNAME ='SENDERNAME'")
                SMTPSettings.SenderName = dr(0).Item("TAGVAL").ToString

                dr = dtEmailsettings.Select("TAGNAME ='EMAILTO'")
                SMTPSettings.RecepientEmail = dr(0).Item("TAGVAL").ToString

                dr = dtEmailsettings.Select("TAGNAME ='ENABLEEMAILALERT'")
                SMTPSettings.EnableEmailAlerts = Convert.ToBoolean(dr(0).Item("TAGVAL"))

                dr = dtEmailsettings.Select("TAGNAME = 'SMTPDISPLAYNAME'")
                SMTPSettings.SMTPDisplayname = dr(0).Item("TAGVAL").ToString

                dr = dtEmailsettings.Select("TAGNAME ='EMAILCHECKFREQ'")
                SMTPSettings.EMAILCHECKFREQ = dr(0).Item("TAGVAL").ToString

                dr = dtEmailsettings.Select("TAGNAME ='DISABLEONBEHALF'")
                SMTPSettings.DisableOnBehalf = Convert.ToBoolean(dr(0).Item("TAGVAL"))

                dr = dtEmailsettings.Select("TAGNAME ='MAILSERVERTYPE'")
                SMTPSettings.MailServerType = Convert.ToInt16(dr(0).Item("TAGVAL"))

                dr = dtEmailsettings.Select("TAGNAME ='OAUTH2DATA'")
                SMTPSettings.OAuth2Data = dr(0).Item("TAGVAL").ToString

                dr = dtEmailsettings.Select("TAGNAME ='OAUTH2CONNECTED'")
                SMTPSettings.OAuth2Connected = CBool(dr(0).Item("TAGVAL").ToString)

                dr = dtEmailsettings.Select("TAGNAME='APPCLIENTID'")
                Dim strEncClientId As String = dr(0).Item("TAGVAL").ToString
                SMTPSettings.AppClientID = If(strEncClientId = "", "", GalbeRio.ModMain.DecryptString(strEncClientId, "", False))

                dr = dtEmailsettings.Select("TAGNAME='APPCLIENTPSWD'")
                Dim strEncClientPswd As String = dr(0).Item("TAGVAL").ToString
                SMTPSettings.AppClientPswd = If(strEncClientPswd = "", "", GalbeRio.ModMain.DecryptString(strEncClientPswd, "", False))

                ' For example, if the current value is 5 and the stored value is 10,
                ' EMAILCHECKFREQ becomes 10 and timerIndex changes to (0, 600,000 ms), which also
                ' runs a pass at once. During OnStart timerIndex is still Nothing, so only the
                ' variable changes, and EmailThreading then uses it.
                If EMAILCHECKFREQ <> SMTPSettings.EMAILCHECKFREQ Then
                    EMAILCHECKFREQ = CInt(SMTPSettings.EMAILCHECKFREQ)

                    If timerIndex IsNot Nothing Then
                        timerIndex.Change(0, EMAILCHECKFREQ * 60000)
                    End If
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        Finally
            dtEmailsettings.Dispose()
            ' Runs on every exit, including the early one, and closes the connection opened above.
            If objDB IsNot Nothing Then objDB.closeConnection()
        End Try

    End Sub
End Module
