' Asks for a counter's starting number in a spin editor limited to whole numbers from 0 to
' Integer.MaxValue, and on OK stores it in counterString as digits. In edit mode the spinner
' starts at the given value, otherwise at 1.
Imports DevExpress.XtraEditors

''' <summary>
''' Asks for the number the file or folder name counter starts from. counterString holds it
''' after OK.
''' </summary>
Public Class frmCounter
    Inherits XtraForm

    ''' <summary>
    ''' Stays empty when the dialog is cancelled, so callers can tell that no value was chosen.
    ''' </summary>
    Public counterString As String = ""
    Private ReadOnly spnCounter As New SpinEdit
    Private ReadOnly btnOK As New SimpleButton
    Private ReadOnly btnCancel As New SimpleButton

    Public Sub New(ByVal editMode As Boolean, ByVal counterValue As String)
        Dim lbl As New LabelControl
        lbl.Text = My.Resources.CounterStartsFrom
        lbl.Location = New Point(12, 15)
        spnCounter.Location = New Point(12, 35)
        spnCounter.Width = 150
        spnCounter.Properties.IsFloatValue = False
        spnCounter.Properties.MinValue = 0
        spnCounter.Properties.MaxValue = Integer.MaxValue
        ' Val reads leading digits and gives 0 for text without any, so "12abc" starts at 12 and
        ' "" at 0.
        spnCounter.Value = If(editMode, Val(counterValue), 1)
        btnOK.Text = My.Resources.OK
        btnOK.Location = New Point(12, 70)
        btnOK.DialogResult = DialogResult.OK
        btnCancel.Text = My.Resources.Cancel
        btnCancel.Location = New Point(93, 70)
        btnCancel.DialogResult = DialogResult.Cancel
        AddHandler btnOK.Click, Sub() counterString = CLng(spnCounter.Value).ToString
        Controls.AddRange(New Control() {lbl, spnCounter, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(260, 105)
        Text = My.Resources.Counter
        LoadApplicationIcon(Me)
    End Sub
End Class
