' Dialog asking how pasted content is placed (merged, or inserted before or after) and returning
' the choice in blnMerge alongside an OK or Cancel dialog result.
Imports System.Globalization

Public Class frmPasteSelection
  ''' <summary>
  ''' Set only on OK and left unchanged when neither option matches.
  ''' </summary>
  Public blnMerge As String
  Public Cl_En As CultureInfo = New CultureInfo("en-US", True)

  Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
    If optAction.SelectedIndex = 0 Then
      blnMerge = "Merge"
    ElseIf optAction.SelectedIndex = 1 Then
      ' The fixed en-US culture keeps the case-insensitive match independent of the user's locale.
      If (cmbBeforeAfter.Text.ToUpper(Cl_En)) = "BEFORE" Then
        blnMerge = "Before"
      ElseIf (cmbBeforeAfter.Text.ToUpper(Cl_En)) = "AFTER" Then
        blnMerge = "After"
      End If
    End If
    Me.DialogResult = Windows.Forms.DialogResult.OK
  End Sub

  Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
  End Sub

  Private Sub frmPasteSelection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    ' Preselects the first entry.
    cmbBeforeAfter.SelectedIndex = 0
  End Sub
End Class
