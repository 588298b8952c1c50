' Loads a comma separated file chosen through Browse in one pass. The header line becomes the
' DataTable columns and the combo items. Each remaining non-blank line becomes a row. OK closes
' the dialog only after a file has loaded and a column is selected. ds is public so its rows can
' be read after OK.
Imports DevExpress.XtraEditors

''' <summary>
''' Picks the values of a list index from a file for frmAddProperties: a comma separated text
''' file whose first line names the columns is read into ds, and cmbColumnName holds the column
''' whose values are taken.
''' </summary>
Public Class frmPropFromFile
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Nothing until a file is picked; each successful pick replaces it with a new table.
    ''' </summary>
    Public ds As DataTable
    Friend WithEvents lblFile As LabelControl
    Friend WithEvents txtFile As TextEdit
    Friend WithEvents btnBrowse As SimpleButton
    Friend WithEvents lblColumn As LabelControl
    Friend WithEvents cmbColumnName As ComboBoxEdit
    Friend WithEvents btnOK As SimpleButton
    Friend WithEvents btnCancel As SimpleButton

    Public Sub New()
        lblFile = New LabelControl With {.Location = New Point(12, 15), .Text = "File:"}
        txtFile = New TextEdit With {.Location = New Point(90, 12), .Size = New Size(250, 20)}
        ' The path can only come from Browse, so it always names the file that ds was read from.
        txtFile.Properties.ReadOnly = True
        btnBrowse = New SimpleButton With {.Location = New Point(346, 11), .Size = New Size(30, 22), .Text = "..."}
        lblColumn = New LabelControl With {.Location = New Point(12, 43), .Text = "Column:"}
        cmbColumnName = New ComboBoxEdit With {.Location = New Point(90, 40), .Size = New Size(250, 20)}
        ' Only header names can be chosen; typing a free value is blocked.
        cmbColumnName.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        btnOK = New SimpleButton With {.Location = New Point(220, 74), .Size = New Size(75, 23), .Text = "OK"}
        btnCancel = New SimpleButton With {.Location = New Point(301, 74), .Size = New Size(75, 23), .Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Controls.AddRange(New Control() {lblFile, txtFile, btnBrowse, lblColumn, cmbColumnName, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
        ClientSize = New Size(390, 108)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterParent
        Text = strDVTitleServer
    End Sub

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click
        Using dlg As New OpenFileDialog With {.Filter = "CSV (*.csv;*.txt)|*.csv;*.txt"}
            ' Cancelling keeps the previously loaded table and column list.
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Try
                Dim lines As String() = IO.File.ReadAllLines(dlg.FileName)
                ds = New DataTable
                cmbColumnName.Properties.Items.Clear()
                ' An empty file leaves an empty table and combo, so OK stays blocked and the path
                ' is not updated.
                If lines.Length = 0 Then Exit Sub
                For Each name As String In SplitLine(lines(0))
                    ' Blank or repeated header names are replaced by "Column" plus their position:
                    ' the header Id,,Id gives Id, Column2, Column3.
                    ds.Columns.Add(If(name = "" OrElse ds.Columns.Contains(name), "Column" & (ds.Columns.Count + 1), name))
                    ' The name actually added is used, so combo items always match the table
                    ' columns.
                    cmbColumnName.Properties.Items.Add(ds.Columns(ds.Columns.Count - 1).ColumnName)
                Next
                For i As Integer = 1 To lines.Length - 1
                    If lines(i).Trim = "" Then Continue For
                    Dim values As String() = SplitLine(lines(i))
                    Dim row As DataRow = ds.NewRow
                    ' Extra fields beyond the header are dropped and missing ones stay DBNull:
                    ' with three columns, the line a,b fills two of them.
                    For c As Integer = 0 To Math.Min(values.Length, ds.Columns.Count) - 1
                        row(c) = values(c)
                    Next
                    ds.Rows.Add(row)
                Next
                ' The path is shown only once every row has been read.
                txtFile.Text = dlg.FileName
                ' The first column is preselected so OK works at once.
                If cmbColumnName.Properties.Items.Count > 0 Then cmbColumnName.SelectedIndex = 0
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                ' The error is always logged; the full text is shown only when show_error is set.
                If show_error Then MessageBox.Show(ex.ToString)
            End Try
        End Using
    End Sub

    ''' <summary>Fields of one line, split at commas outside double quotes, quotes removed.</summary>
    Private Function SplitLine(ByVal line As String) As String()
        Dim fields As New List(Of String)
        Dim sb As New Text.StringBuilder
        Dim inQuote As Boolean = False
        For Each ch As Char In line
            ' Each quote toggles quoting and is dropped, so "Smith, J",42 gives the fields Smith,
            ' J and 42.
            If ch = """"c Then
                inQuote = Not inQuote
            ElseIf ch = ","c AndAlso Not inQuote Then
                fields.Add(sb.ToString.Trim)
                sb.Clear()
            Else
                sb.Append(ch)
            End If
        Next
        ' The last field is added after the loop, so n commas outside quotes give n+1 fields and
        ' an empty line gives one empty field.
        fields.Add(sb.ToString.Trim)
        Return fields.ToArray()
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' Until a file is loaded and a column chosen, OK does nothing and the dialog stays open.
        If ds Is Nothing OrElse cmbColumnName.SelectedItem Is Nothing Then Exit Sub
        DialogResult = DialogResult.OK
    End Sub
End Class
