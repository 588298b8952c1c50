' Shows the email failure log for the current user in a skinned form. The constructor picks the
' embedded icon and reads the skin name from the registry, based on whether the module runs on the
' client or the server. Load then prefixes the application title and hands the user id to the
' embedded log control. Escape closes the form.
Imports DevExpress.LookAndFeel
Imports System.Windows.Forms
Imports Microsoft.Win32
Imports EmailLog
Imports GalbeRio.ModMain

Public Class FrmEmailFailurelog
    Public strSkinName As String

    Private Sub FrmEmailFailurelog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            LoadApplicationIcon(Me)
            ' Captions accumulate no prefix across forms: each instance starts from its designer
            ' caption, e.g. "Log" becomes title & " - Log".
            Me.Text = strGalbeRioTitle & " - " & Me.Text
            CtrlEmailLog1.Userid = strUserId
        Catch ex As Exception
            ' If the mode is neither Client nor Server, the exception is swallowed without
            ' logging.
            If _controlUseAt = UseAt.Client Then
                WriteLogError(LogLocation.client, ex)
            ElseIf _controlUseAt = UseAt.Server Then
                WriteLogError(LogLocation.Server, ex)
            End If
        End Try
    End Sub

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' These steps are outside any Try, so a failing registry read throws out of New to whoever
        ' creates the form.
        If _controlUseAt = UseAt.Client Then
            newImage = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(EmailSetup_AlertModule), "AppIconClient.ico"))
            strSkinName = Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB", False).GetValue("SKIN")
            Me.LookAndFeel.SkinName = strSkinName
        ElseIf _controlUseAt = UseAt.Server Then
            newImage = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(GetType(EmailSetup_AlertModule), "AppIconServer.ico"))
            strSkinName = Registry.LocalMachine.OpenSubKey("SOFTWARE\MELRANEX\DVSB\SERVER\", False).GetValue("SKIN")
            Me.LookAndFeel.SkinName = strSkinName
        End If

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' Escape is still passed to the base handler after closing, so its return value decides
        ' whether the key counts as handled.
        If keyData = Keys.Escape Then
            Me.Close()
        End If
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function


End Class
