' A form that sets up a group editing control and leaves saving and closing to it. The constructor
' gives the control the connection string, save mode, group ID, user ID and the DC usage context.
' The Save button calls PerformSaveClose with Save, and the Close button calls it with Close.
Imports System.Windows.Forms



Public Class FrmGroups
    Public Sub New(ByVal intSaveMode As Int16, Optional ByVal strgid As String = "", Optional ByVal UserId As String = "")

        ' This call is required by the designer.
        InitializeComponent()
        LoadApplicationIcon(Me)
        'set application look and feel
        Me.LookAndFeel.SkinName = strskinname
        ' No handler wraps these assignments, so an exception from any of them passes to the code
        ' creating the form.
        DvGroupUserControl1.ConnectionString = connectionString
        DvGroupUserControl1.intsavemode = intSaveMode
        DvGroupUserControl1.strgid = strgid
        DvGroupUserControl1.UserID = UserId
        DvGroupUserControl1.ControlUseAt = DVUser.DVUserModule.UseAt.DC

    End Sub

    Private Sub BtnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSave.Click
        DvGroupUserControl1.PerformSaveClose(DVUser.SaveClose.Save)
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        DvGroupUserControl1.PerformSaveClose(DVUser.SaveClose.Close)
    End Sub
End Class
