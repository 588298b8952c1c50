Public Class FrmADUser
    Private Sub FrmADUser_Load(sender As Object, e As EventArgs) Handles MyBase.Load
    End Sub
    Public Sub New(Optional ByVal OpenFor As Integer = 0)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        LoadApplicationIcon(Me)
        Me.LookAndFeel.SkinName = strskinname
        ' Set after InitializeComponent, which assigns an empty connection string and ControlUseAt
        ' 0; set earlier, these values would be overwritten.
        AdUserControl1.ConnectionString = Server_Application.connectionString
        AdUserControl1.openFor = OpenFor
        AdUserControl1.ControlUseAt = 1


    End Sub

    Private Sub BtnSave_Click(sender As Object, e As EventArgs) Handles BtnSave.Click
        AdUserControl1.PerformSaveClose(1) ' "1" for Save
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        AdUserControl1.PerformSaveClose(0) ' "0" for Close
    End Sub
End Class
