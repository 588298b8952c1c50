' The browse button fills the path box from a file dialog, and OK reads that file and sets values
' before closing with OK. Any exception, such as one from a missing or empty path, shows its
' message as a warning and leaves the dialog open with values unchanged.
Imports System.IO
Imports DevExpress.XtraEditors

''' <summary>
''' Reads the values of a field's list from a CSV file: every comma- or line-separated entry,
''' trimmed, joined by commas into values.
''' </summary>
Public Class frmImportFromCSV
    Inherits XtraForm

    ''' <summary>
    ''' Holds the joined entries only after a successful OK and stays empty otherwise.
    ''' </summary>
    Public values As String = ""
    Private ReadOnly txtFile As New ButtonEdit
    Private ReadOnly btnOK As New SimpleButton
    Private ReadOnly btnCancel As New SimpleButton

    Public Sub New()
        Dim lbl As New LabelControl
        lbl.Text = My.Resources.CSVFile
        lbl.Location = New Point(12, 15)
        txtFile.Location = New Point(12, 35)
        txtFile.Width = 330
        AddHandler txtFile.ButtonClick, AddressOf txtFile_ButtonClick
        btnOK.Text = My.Resources.OK
        btnOK.Location = New Point(186, 70)
        AddHandler btnOK.Click, AddressOf btnOK_Click
        btnCancel.Text = My.Resources.Cancel
        btnCancel.Location = New Point(267, 70)
        btnCancel.DialogResult = DialogResult.Cancel
        Controls.AddRange(New Control() {lbl, txtFile, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(356, 105)
        Text = My.Resources.ImportFromCSV
        LoadApplicationIcon(Me)
    End Sub

    Private Sub txtFile_ButtonClick(sender As Object, e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)
        Using dlg As New OpenFileDialog
            dlg.Filter = "CSV files|*.csv|All files|*.*"
            If dlg.ShowDialog(Me) = DialogResult.OK Then txtFile.Text = dlg.FileName
        End Using
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs)
        Try
            ' Example: a file holding "a", b, a line break and then c gives a,b,c. Splitting on Cr
            ' and Lf separately leaves empty pieces between them, and the Where drops those.
            ' Commas inside quotes are not kept together, so a quoted "x,y" becomes two entries, x
            ' and y.
            Dim items = File.ReadAllText(txtFile.Text).Split(New Char() {","c, ControlChars.Cr, ControlChars.Lf}).
                Select(Function(s) s.Trim.Trim(""""c)).Where(Function(s) s <> "")
            values = String.Join(",", items)
            DialogResult = DialogResult.OK
        Catch ex As Exception
            XtraMessageBox.Show(Me, ex.Message, GalbeRio.ModMain.strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub
End Class
