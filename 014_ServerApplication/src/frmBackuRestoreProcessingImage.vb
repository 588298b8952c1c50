' Shows a backup or restore progress panel chosen by the status string given to the constructor;
' on Load the matching group box moves to the top and the other is hidden.
Imports DevExpress.XtraEditors
Imports GalbeRio

Public Class frmBackuRestoreProcessingImage
    Dim strStatus As String

    Public Sub New(ByVal status As String)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        strStatus = status
    End Sub


    Private Sub frmBackuRestoreProcessingImage_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Any status other than these two leaves both group boxes at their designer positions
            ' and visibility.
            If strStatus = "BACKUP" Then

                grpManualBackup.Location = New Point(3, 4)
                grpRestore.Location = New Point(3, 117)
                grpManualBackup.Visible = True
                grpRestore.Visible = False

            ElseIf strStatus = "RESTORE" Then

                grpRestore.Location = New Point(3, 4)
                grpManualBackup.Location = New Point(3, 117)
                grpRestore.Visible = True
                grpManualBackup.Visible = False

            End If

        Catch ex As Exception
            ' Errors are logged, not rethrown, so the form still opens.
            WriteLogServer(ex.ToString())
            If show_error = True Then
                MessageBox.Show(ex.ToString())
            End If
        End Try
    End Sub

End Class
