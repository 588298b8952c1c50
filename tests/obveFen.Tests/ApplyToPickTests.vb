Imports DevExpress.XtraEditors

Partial Public Class EmailJobWizardTests
    ' Apply to picked in its drop-down list as a user does (not set by the program) unlocks the profile choice.
    <Fact>
    Public Sub ApplyToPickedInItsListUnlocksTheProfile()
        Dim w As Global.obveFen.obveFen = Host(New List(Of String))
        Rules(w, "Picked")
        Dim applyTo As ComboBoxEdit = C(Of ComboBoxEdit)(w, "cmbApplyToFolder")
        Dim profile As LookUpEdit = C(Of LookUpEdit)(w, "cmbRuleProfile")
        applyTo.SelectedIndex = -1
        profile.Enabled = False
        applyTo.ShowPopup()
        Application.OpenForms.OfType(Of DevExpress.XtraEditors.Popup.PopupBaseForm)().Last().Controls.OfType(Of ListBox)().Single().SelectedIndex = 1
        applyTo.ClosePopup()
        Dim enabled As Boolean = profile.Enabled
        w.ParentForm.Dispose()
        Assert.Equal(1, applyTo.SelectedIndex)
        Assert.True(enabled)
    End Sub
End Class
