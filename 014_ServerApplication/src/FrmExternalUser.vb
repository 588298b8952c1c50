' A form that sets up an external-user editing control and leaves saving and closing to that
' control. The constructor gives the control the connection string, the user and external user
' IDs, the save mode and the DC usage context. The Save button calls the control's
' PerformSaveClose with Save, and the Cancel button calls it with Close.
Imports DevExpress.LookAndFeel
Public Class FrmExternalUser
    Public Sub New(ByVal intSaveMode As Int16, Optional ByVal struid As String = "", Optional ByVal extUid As String = "")

        ' This call is required by the designer.
        InitializeComponent()
        LoadApplicationIcon(Me)
        'set application look and feel
        Me.LookAndFeel.SkinName = strskinname

        ' An exception while setting up the control is written to the server log and not rethrown,
        ' so the form is still built.
        Try
            DvExternalUserControl1.ConnectionString = connectionString
            DvExternalUserControl1.UserID = struid
            DvExternalUserControl1.ExtUserID = extUid
            DvExternalUserControl1.intSaveMode = intSaveMode
            DvExternalUserControl1.ControlUseAt = DVUser.DVUserModule.UseAt.DC
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
        End Try
    End Sub

    Private Sub BtnCancel_Click(sender As System.Object, e As System.EventArgs) Handles BtnCancel.Click
        DvExternalUserControl1.PerformSaveClose(DVUser.SaveClose.Close)
    End Sub

    Private Sub BtnSave_Click(sender As System.Object, e As System.EventArgs) Handles BtnSave.Click
        DvExternalUserControl1.PerformSaveClose(DVUser.SaveClose.Save)
    End Sub


End Class
