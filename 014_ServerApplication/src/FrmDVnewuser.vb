' Hosts DvUserControl1 in a skinned dialog: the constructor hands it the connection, user ID, save
' mode and open purpose, and both buttons hand closing back to it.
Imports DVUser.DVUserModule
Imports DevExpress.LookAndFeel

Public Class FrmDVnewuser
    Sub New(ByVal intSaveMode As Short, Optional ByVal struid As String = "", Optional OpenFor As Integer = 0)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        LoadApplicationIcon(Me)
        ' Add any initialization after the InitializeComponent() call.
        Me.LookAndFeel.SkinName = strskinname
        ' Changes the application-wide default skin, so forms using the default look pick up the
        ' same skin.
        UserLookAndFeel.Default.SetSkinStyle(strskinname)
        Me.LookAndFeel.UseDefaultLookAndFeel = False
        Me.LookAndFeel.UseWindowsXPTheme = False
        ' These settings reach the control before the form is shown.
        DvUserControl1.ConnectionString = connectionString
        DvUserControl1.openFor = OpenFor
        DvUserControl1.UserID = struid
        DvUserControl1.intSaveMode = intSaveMode
        DvUserControl1.ControlUseAt = UseAt.Server
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Save passes 1 and Cancel passes 0; the control decides what each flag does.
        DvUserControl1.PerformSaveClose(1)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DvUserControl1.PerformSaveClose(0)
    End Sub
End Class
