''' <summary>
''' Lists every row of EFORM_MASTER by id and name in a grid, and opens the focused row's form in a
''' modal frmEForm built from its FORMID, either from the button or by double-clicking the grid.
''' Each handler reports any exception in a message box captioned with this window's title.
''' </summary>
Public Class frmShowEForms
    Dim dtControls As New DataTable
    Dim arrCheckBOxItems() As String
    Dim arrRadioItems() As String
    Dim arrComboBOxItems() As String
    Private Sub frmShowEForms_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Dim dt As New DataTable
            dt = objDB.cmdDataTable("SELECT FORMID , FORMNAME FROM EFORM_MASTER")
            dtControls.Columns.Add("NAME")
            dtControls.Columns.Add("VALUE")
            dtControls.Columns.Add("TYPE")
            dtControls.Columns.Add("ITEMS")

            ' Binding creates the FORMID and FORMNAME grid columns, which the next lines and both
            ' open handlers look up by name, so renaming a column in the query makes those lookups
            ' fail.
            gdForms.DataSource = dt
            gvForms.Columns("FORMID").Visible = True
            gvForms.Columns("FORMNAME").Visible = True

            gvForms.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.False
            gvForms.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.False

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        Try
            Dim iFormid As String = CStr(gvForms.GetRowCellValue(gvForms.FocusedRowHandle, "FORMID"))

            ' ShowDialog does not dispose the form once it closes, so the Using block does.
            Using frm As New frmEForm(iFormid)

                frm.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub gdForms_DoubleClick(sender As Object, e As EventArgs) Handles gdForms.DoubleClick
        Try
            ' Mirrors the button handler, so any change to how a form is opened must be made in
            ' both.
            Dim iFormid As String = CStr(gvForms.GetRowCellValue(gvForms.FocusedRowHandle, "FORMID"))

            Using frm As New frmEForm(iFormid)

                frm.ShowDialog()
            End Using
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
