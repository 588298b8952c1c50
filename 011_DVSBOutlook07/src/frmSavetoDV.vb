Public Class frmSavetoDV
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(strTo As String, strSub As String)
        InitializeComponent()
        lblTo.Text = strTo
        lblSub.Text = strSub
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        Me.DialogResult = DialogResult.Yes
    End Sub

    ''' <summary>
    ''' Replaces the Cancel the designer gives this button, so Skip and Esc return No.
    ''' </summary>
    Private Sub btnSkip_Click(sender As Object, e As EventArgs) Handles btnSkip.Click
        Me.DialogResult = DialogResult.No
    End Sub

    Private Sub chkDoNotPrompt_CheckedChanged(sender As Object, e As EventArgs) Handles chkDoNotPrompt.CheckedChanged
        ' Stored as soon as it is checked, whatever button follows; unchecking turns the alert
        ' back on.
        If chkDoNotPrompt.Checked Then
            DVImport.MainModule.objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.eAlert_OnSaving_Email, False)
        Else
            DVImport.MainModule.objUserDefaults.SetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.eAlert_OnSaving_Email, True)
        End If
    End Sub

    Private Sub btnAddIgnoreList_Click(sender As Object, e As EventArgs) Handles btnAddIgnoreList.Click
        Me.DialogResult = DialogResult.Ignore
    End Sub

End Class
