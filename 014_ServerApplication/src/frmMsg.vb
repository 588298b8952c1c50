''' <summary>
''' Shows a message with two buttons whose captions callers may replace; either click sets
''' DialogResult, which closes the form when it was opened with ShowDialog.
''' </summary>
Public Class frmMsg

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal str As String)
        InitializeComponent()
        lblMsg.Text = str
    End Sub

    ''' <summary>
    ''' strCap1 becomes the OK button's caption and strCap2 the Cancel button's caption.
    ''' </summary>
    Public Sub New(ByVal str As String, ByVal strCap1 As String, ByVal strCap2 As String)
        InitializeComponent()
        lblMsg.Text = str
        cmdOk.Text = strCap1
        cmdCancel.Text = strCap2
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub frmMsg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadApplicationIcon(Me)
        ' The title always comes from ModMain, whichever constructor was used.
        Text = CStr(GalbeRio.ModMain.strDVTitleServer)
    End Sub
End Class
