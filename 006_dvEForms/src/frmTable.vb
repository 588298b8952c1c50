' Dialog for creating or editing a table field: it collects a caption, hint, mandatory flag,
' header flag and column and row counts, then builds an empty grid from them. The private table dt
' holds one header name per row and is shared by the constructors, the column-count validation,
' the preview editor and the OK handler. The edit constructor fills dt and the counts from an
' existing item, Load copies those into the controls, and leaving the column box replaces dt with
' numbered default headers. On OK the caller reads the result from dtGridFinal and the public
' fields.
Imports System.Threading
Imports DevExpress.XtraEditors

Public Class frmTable
    Public caption As String
    Public Hint As String = ""
    Public isMandatory As Boolean = False
    Public showHeader As Boolean = False
    Public formName As String
    ''' <summary>
    ''' Output grid, set only when OK passes validation; it has the requested columns and that many
    ''' empty rows.
    ''' </summary>
    Public dtGridFinal As DataTable
    Public item As CustomEditor.MyItem
    ''' <summary>
    ''' Single "Column Name" column, one row per header; both constructors add that column before
    ''' anything reads row cells.
    ''' </summary>
    Dim dt As New DataTable
    ''' <summary>
    ''' Zero means create; any other value means edit and makes Load copy the stored values into the
    ''' controls.
    ''' </summary>
    Dim mode As Integer

    Dim cCount As Integer
    Dim rCount As Integer
    Public dtForSameNameCheck As DataTable
    Private Sub frmTable_FormClosed(sender As System.Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try

        Catch ex As Exception
            ' Errors are logged to the client or server log according to controlUseAt, and the
            ' full exception text is shown only when show_error is set.
            If controlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub frmTable_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' Edit mode also reads item.showColHeader, so the caller must assign item before the
            ' form loads.
            If mode <> 0 Then
                txtFieldName.Text = caption
                txtCol.Text = cCount
                txtRow.Text = rCount
                txtHint.Text = Hint
                chkMandatoryField.Checked = isMandatory
                chkShowHeader.Checked = item.showColHeader
            End If
            txtFieldName.Select()
            Dim oCurrCulture As System.Globalization.TextInfo = Thread.CurrentThread.CurrentCulture.TextInfo

            Module1.LoadApplicationIcon(Me)

            If mode = 0 Then
                Me.Text = My.Resources.CREATE & " " & My.Resources.Table
            Else
                Me.Text = My.Resources.EDIT & " " & My.Resources.Table
            End If
        Catch ex As Exception
            If controlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Try
            If txtFieldName.Text.Trim = "" Then

                XtraMessageBox.Show(Me, My.Resources.MSG1, GalbeRio.ModMain.strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtFieldName.Select()
                Exit Sub
            End If
            If txtCol.Text.Trim = "" Then
                XtraMessageBox.Show(Me, My.Resources.MSG19, GalbeRio.ModMain.strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtCol.Select()
                Exit Sub
            End If
            If txtRow.Text.Trim = "" Then
                XtraMessageBox.Show(Me, My.Resources.MSG20, GalbeRio.ModMain.strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtRow.Select()
                Exit Sub
            End If
            ' Rows get no zero-or-less check: for "0", Val("0") - 1 is -1, so the row loop below
            ' runs no times and the grid has no rows.
            If Val(txtCol.Text) <= 0 Then
                XtraMessageBox.Show(Me, My.Resources.ZeroColumn, GalbeRio.ModMain.strGalbeRioTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtCol.Select()
                Exit Sub
            End If

            caption = txtFieldName.Text.Trim
            Hint = txtHint.Text.Trim
            isMandatory = chkMandatoryField.Checked
            showHeader = chkShowHeader.Checked
            Dim dtGrid As New DataTable

            ' Val turns the digit text into a count; for "3" the loop runs 0 To 2 and adds three
            ' columns. The empty and zero-or-less checks above run first.
            If dt.Rows.Count < Val(txtCol.Text) Then
                txtCol_Validated(txtCol, EventArgs.Empty)
            End If
            For i As Integer = 0 To Val(txtCol.Text) - 1
                ' Header names come from the rows of dt, one row per column. The check above
                ' rebuilds dt when it holds fewer rows than the column count.
                dtGrid.Columns.Add(dt.Rows(i).Item(0).ToString)
            Next

            ' Each pass appends one empty row, so "4" yields four blank rows.
            For i As Integer = 0 To Val(txtRow.Text) - 1
                dtGrid.NewRow()
                dtGrid.Rows.Add()
            Next
            dtGridFinal = dtGrid

            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            If controlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Discards any existing header names and writes numbered defaults; for "3" dt gets the
    ''' columnHeader text followed by 1, 2 and 3. The preview is then given a new item that wraps
    ''' dt, so it shows the new headers.
    ''' </summary>
    Private Sub txtCol_Validated(sender As Object, e As System.EventArgs) Handles txtCol.Validated
        Try
            Dim dr As DataRow
            dt.Rows.Clear()
            For i As Int16 = 1 To Val(txtCol.Text)
                dr = dt.NewRow()
                dr(0) = My.Resources.columnHeader + i.ToString
                dt.Rows.Add(dr)
            Next

            Dim mi As New CustomEditor.MyItem
            mi.dtGrid = dt
            mi.showColHeader = chkShowHeader.Checked
            ' Editability follows the header checkbox, as in the CheckedChanged handler.
            mi.Edittable = chkShowHeader.Checked
            EditorContent1.EditValue = mi

        Catch ex As Exception
            If controlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub chkShowHeader_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkShowHeader.CheckedChanged
        Try
            ' Rebuilds the preview with the current headers whenever the checkbox changes,
            ' including when a constructor sets it before Load; errors here are silently ignored.
            Dim mi As New CustomEditor.MyItem
            mi.dtGrid = dt
            mi.showColHeader = chkShowHeader.Checked

            mi.Edittable = chkShowHeader.Checked
            EditorContent1.EditValue = mi
        Catch ex As Exception

        End Try
    End Sub


    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.DialogResult = DialogResult.Cancel
        Catch ex As Exception
            If controlUseAt = UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf controlUseAt = UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Edit constructor: it copies the existing grid's column names into dt in order and records
    ''' its column and row counts, so Load can show them and OK can reuse the names while the count
    ''' is unchanged.
    ''' </summary>
    Public Sub New(ByVal md As Integer, ByVal cval As CustomEditor.MyItem)
        ' This call is required by the designer.
        InitializeComponent()
        Me.mode = md

        dt.Columns.Add("Column Name")
        For i As Integer = 0 To (cval.dtGrid.Columns.Count - 1)
            Dim dr As DataRow = dt.NewRow
            dr("Column Name") = cval.dtGrid.Columns.Item(i).ToString
            dt.Rows.Add(dr)
        Next

        chkShowHeader.Checked = cval.showColHeader

        chkShowHeader.Checked = cval.Edittable
        cCount = cval.dtGrid.Columns.Count
        rCount = cval.dtGrid.Rows.Count

    End Sub
    ''' <summary>
    ''' Create constructor: dt starts with no rows, so OK calls the validation routine to add
    ''' default headers before it reads them.
    ''' </summary>
    Public Sub New(ByVal mD As Integer)
        ' This call is required by the designer.
        InitializeComponent()

        Me.mode = mD
        dt.Columns.Add("Column Name")
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Shared by the column and row boxes: any edit whose new text does not parse as an Int32 is
    ''' cancelled, so "12a" is refused, while "-3" is accepted and left for the zero-or-less check
    ''' on OK.
    ''' </summary>
    Private Sub txtCol_EditValueChanging(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles txtCol.EditValueChanging, txtRow.EditValueChanging
        Dim x As Integer
        If Int32.TryParse(e.NewValue.ToString(), x) Then
        Else
            e.Cancel = True
        End If
    End Sub

End Class
