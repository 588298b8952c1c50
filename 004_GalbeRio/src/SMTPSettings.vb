''' <summary>
''' The mail account and alert settings of the process, read from the TAGCATEGORY=0 rows of
''' SERVERSETTINGS by each program's RefreshEmailAlertFlags (or SetEmailAlertFlagsToRegistry) and
''' read back by the senders. One copy is shared by the whole process.
''' </summary>
Public Class SMTPSettings
    Public Shared SMTPHost As String = ""
    Public Shared PortNo As String = ""
    Public Shared UserName As String = ""
    Public Shared Pwd As String = ""
    Public Shared EnabledSSL As Boolean
    Public Shared SenderEmail As String = ""
    Public Shared SenderName As String = ""
    Public Shared RecepientEmail As String = ""
    Public Shared EnableEmailAlerts As Boolean
    Public Shared SMTPDisplayname As String = ""
    Public Shared ClientSideAlert As Boolean
    Public Shared EMAILCHECKFREQ As String = ""
    Public Shared DisableOnBehalf As Boolean
    ''' <summary>1 classic SMTP, 2 OAuth2 (Microsoft 365).</summary>
    Public Shared MailServerType As Short = 1
    ''' <summary>The token response (JSON with access_token and refresh_token) of the OAuth2 sign-in.</summary>
    Public Shared OAuth2Data As String = ""
    Public Shared OAuth2Connected As Boolean
    Public Shared AppClientID As String = ""
    Public Shared AppClientPswd As String = ""
    ''' <summary>Local port of the OAuth2 sign-in redirect (http://localhost:ListenPort).</summary>
    Public Shared ListenPort As Integer = 3017
End Class
