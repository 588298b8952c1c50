' Sets up an email-capture form: the constructor stores the open mode and capture id, then unlocks
' the Chilkat library before any mail work, while fields hold default server, port and rule state,
' and loadFieldvalues fills the input boxes with starting values.
Imports GalbeRio

Partial Public Class frmEmailCapture
    Inherits DevExpress.XtraEditors.XtraForm

    Private blnNewRow As Boolean = False
    Dim dtRulesList As New DataTable
    Dim dsmain As New DataSet
    Private count As Integer = 0
    Public ruleFillingId As Integer = 10001
    Public emailFillingId As Integer = 20001
    Public ruleStatus As String = ""
    Private jobname As String = ""
    Public emailCaptureRulesList As New List(Of EmailCaptureRulesList)
    Private strmailserver As String = "outlook.office365.com"
    ''' <summary>
    ''' Ports follow the standard numbers: 993 for IMAP over TLS, 143 for plain IMAP and 110 for
    ''' POP3.
    ''' </summary>
    Private portnumberOauth As Integer = 993
    Private portnumberClassicimap As Integer = 143
    Private portnumberClassicpop As Integer = 110
    Private strOAuth2Data As String = ""
    Private blnOAuth2Connected As Boolean = False

    Sub New(ByVal Filemode As FileOpenMode, Optional ByVal captureId As Integer = 0)
        InitializeComponent()
        mode = Filemode
        cId = captureId
        Dim glob As New Chilkat.Global()
        Dim success As Boolean = glob.UnlockBundle("YOUR_CHILKAT_UNLOCK_CODE")
        ' On unlock failure the error text is logged and the constructor returns early; the form
        ' is still built.
        If (success <> True) Then
            WriteLogServer(glob.LastErrorText)
            Return
        End If
    End Sub


    Private Sub loadFieldvalues()
        Try
            txtEmailName.Text = "job1"
            txtEmailDescription.Text = ""
            txtServer.Text = "mail.company.example"
            txtPassword.Text = "YOUR_PASSWORD"
            txtUserName.Text = "user1@company.example"

        Catch ex As Exception

        End Try
    End Sub


End Class
