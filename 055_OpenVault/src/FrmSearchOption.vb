' Dialog that shows two saved search preferences in a radio group and a combo box, writes them
' back on Save only when IntCallFrom is 0, and closes by setting DialogResult; each handler logs
' exceptions and shows them only when show_error is set.
Imports System.Windows.Forms
Imports GalbeRio.ModMain
Imports JalraVex.MelranexUserSettings

Public Class frmSearchOption
    Private Sub frmSearchOption_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Call modOpenvault.LoadApplicationIcon(Me)
            Me.Text = strDVTitleClient & " - " & Me.Text

            ' Stored values become selection indexes directly, so they must match the item order
            ' of each control.
            rdgSearchIn.SelectedIndex = Convert.ToInt32(objUserDefaults.GetTagCodeValue(UserSettings.UserProperty.SEARCH_IN, Nothing))
            cmbfilefolder.SelectedIndex = Convert.ToInt32(objUserDefaults.GetTagCodeValue(UserSettings.UserProperty.SEARCH_IN_FILE_OR_FOLDER, Nothing))
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Try
            ' For any IntCallFrom other than 0, nothing is saved but the dialog still returns OK.
            Select Case (IntCallFrom)
                Case 0
                    objUserDefaults.SetTagCodeValue(UserSettings.UserProperty.SEARCH_IN, rdgSearchIn.SelectedIndex)
                    objUserDefaults.SetTagCodeValue(UserSettings.UserProperty.SEARCH_IN_FILE_OR_FOLDER, cmbfilefolder.SelectedIndex)
            End Select

            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            ' Cancel leaves the stored preferences unchanged.
            Me.DialogResult = DialogResult.Cancel
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
End Class
