' A dialog for picking an edit mask from the MASK table, grouped by a category combo whose four
' entries load the built-in DateTime, Numeric and RegEx masks or the user-defined custom masks.
' The combo's SelectedIndexChanged handler drives the form: every category change or refresh
' requeries the list, and in EDIT mode it reselects the mask passed in. Custom masks can be added
' or edited through frmAddMask, or deleted. On OK the chosen MASKID is written to STRMASKID for
' the caller to read after the dialog closes.
Imports GalbeRio

Public Class frmMaskProp

    ''' <summary>
    ''' MASKID reselected in the list after each reload when mode is "EDIT".
    ''' </summary>
    Private maskid_edit As String
    ''' <summary>
    ''' Category text chosen in the combo on load whenever mode is not "NEW".
    ''' </summary>
    Private masktype_edit As String
    ''' <summary>
    ''' "NEW" from the parameterless constructor, otherwise whatever the caller passes; only "NEW"
    ''' and "EDIT" are tested.
    ''' </summary>
    Private mode As String
    ''' <summary>
    ''' Setting the combo selection here raises cmbMask_SelectedIndexChanged, which fills the list,
    ''' so nothing else loads data on startup; a new mask opens on index 2, the RegEx category.
    ''' </summary>
    Private Sub frmMaskProp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            If mode = "NEW" Then
                cmbMask.SelectedIndex = 2
            Else
                cmbMask.SelectedItem = masktype_edit
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Builds an empty table of four string columns, the shape ADDDATETIME expects.
    ''' </summary>
    Private Function createdefaulttable() As DataTable
        Try
            Dim tbl As New DataTable
            With tbl.Columns
                .Add("MASKNAMEEN", Type.GetType("System.String"))
                .Add("MASKNAMEREG", Type.GetType("System.String"))
                .Add("MASKFORMAT", Type.GetType("System.String"))
                .Add("MASKEXAMPLE", Type.GetType("System.String"))
            End With
            Return tbl
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Appends the four standard .NET date/time format specifiers d, D, T and t, each with an
    ''' English name and a name from the resources; if a column is missing the exception is logged
    ''' and rows added before it stay in the table.
    ''' </summary>
    Private Sub ADDDATETIME(ByRef DTDATETIME As DataTable)
        Try
            Dim newdate As DataRow = DTDATETIME.NewRow
            newdate("MASKNAMEEN") = "Short date"
            newdate("MASKNAMEREG") = My.Resources.Mask_Shortdate
            newdate("MASKFORMAT") = "d"
            DTDATETIME.Rows.Add(newdate)
            Dim longdate As DataRow = DTDATETIME.NewRow
            longdate("MASKNAMEEN") = "Long date"
            longdate("MASKNAMEREG") = My.Resources.Mask_Longdate
            longdate("MASKFORMAT") = "D"
            DTDATETIME.Rows.Add(longdate)
            Dim longtime As DataRow = DTDATETIME.NewRow
            longtime("MASKNAMEEN") = "Long time"
            longtime("MASKNAMEREG") = My.Resources.Mask_Longtime
            longtime("MASKFORMAT") = "T"
            DTDATETIME.Rows.Add(longtime)
            Dim shorttime As DataRow = DTDATETIME.NewRow
            shorttime("MASKNAMEEN") = "Short time"
            shorttime("MASKNAMEREG") = My.Resources.Mask_Shorttime
            shorttime("MASKFORMAT") = "t"
            DTDATETIME.Rows.Add(shorttime)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)

        End Try
    End Sub


    Private Sub lkpMask_ButtonClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs)

    End Sub

    ''' <summary>
    ''' Indexes 0 to 2 load built-in masks (CUSTOM=0) of one MASKTYPE with the add, edit and delete
    ''' buttons hidden, and index 3 loads custom masks with the buttons shown; index -1, set during
    ''' a refresh, matches no branch and leaves the list as it is.
    ''' </summary>
    Private Sub cmbMask_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMask.SelectedIndexChanged
        Try
            If cmbMask.SelectedIndex = 0 Then
                btnedit.Visible = False
                btnadd.Visible = False
                btndel.Visible = False
                ' DisplayMember and ValueMember are set before DataSource in each branch so the
                ' new binding picks them up.
                lstMask.DisplayMember = "MASKNAME"
                lstMask.ValueMember = "MASKID"
                lstMask.DataSource = objDB.cmdDataTable("SELECT MASKID, MASKNAME, EDITMASK, MASKTYPE, SAMPLE FROM MASK WHERE CUSTOM =0 AND MASKTYPE='DateTime' " & "" & " ORDER BY MASKNAME")
                If mode = "EDIT" Then
                    ' Runs after each reload because replacing the DataSource drops the previous
                    ' selection.
                    lstMask.SelectedValue = maskid_edit
                End If
            ElseIf cmbMask.SelectedIndex = 1 Then
                btnadd.Visible = False
                btnedit.Visible = False
                btndel.Visible = False
                lstMask.DisplayMember = "MASKNAME"
                lstMask.ValueMember = "MASKID"
                lstMask.DataSource = objDB.cmdDataTable("SELECT MASKID, MASKNAME, EDITMASK, MASKTYPE, SAMPLE FROM MASK WHERE CUSTOM =0 AND MASKTYPE='Numeric' " & "" & " ORDER BY MASKNAME")
                If mode = "EDIT" Then
                    lstMask.SelectedValue = maskid_edit
                End If
            ElseIf cmbMask.SelectedIndex = 2 Then
                btnadd.Visible = False
                btnedit.Visible = False
                btndel.Visible = False
                lstMask.DisplayMember = "MASKNAME"
                lstMask.ValueMember = "MASKID"
                lstMask.DataSource = objDB.cmdDataTable("SELECT MASKID, MASKNAME, EDITMASK,MASKTYPE, SAMPLE FROM MASK WHERE CUSTOM =0 AND MASKTYPE='RegEx' " & "" & " ORDER BY MASKNAME")
                If mode = "EDIT" Then
                    lstMask.SelectedValue = maskid_edit
                End If
            ElseIf cmbMask.SelectedIndex = 3 Then
                btnadd.Visible = True
                btndel.Visible = True
                btnedit.Visible = True

                lstMask.DisplayMember = "MASKNAME"
                lstMask.ValueMember = "MASKID"
                ' Custom masks are listed only when their name is shorter than 36 characters, so a
                ' 40-character name stays hidden.
                lstMask.DataSource = objDB.cmdDataTable("SELECT MASKID, MASKNAME, EDITMASK, MASKTYPE, SAMPLE FROM MASK WHERE CUSTOM =1 AND LEN(MASKNAME)<36 " & "" & " ORDER BY MASKNAME")
                If mode = "EDIT" Then
                    lstMask.SelectedValue = maskid_edit
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' After a successful add, the combo goes to -1 and back because reassigning the same index
    ''' raises no SelectedIndexChanged, and the list would not requery to show the new mask.
    ''' </summary>
    Private Sub btnadd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnadd.Click
        Try
            Dim addmask As New frmAddMask("ADD", Nothing)
            If addmask.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Dim value As Integer = cmbMask.SelectedIndex
                cmbMask.SelectedIndex = -1
                cmbMask.SelectedIndex = value
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the selected DataRow to frmAddMask and refreshes the same way as an add; does nothing
    ''' when no mask is selected.
    ''' </summary>
    Private Sub btnedit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnedit.Click
        Try
            If Not lstMask.SelectedItem Is Nothing Then
                Dim row As DataRowView = CType(lstMask.SelectedItem, DataRowView)
                Dim addmask As New frmAddMask("EDIT", row.Row)
                If addmask.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    Dim value As Integer = cmbMask.SelectedIndex
                    cmbMask.SelectedIndex = -1
                    cmbMask.SelectedIndex = value
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Parameterless construction means a new mask, so the load handler opens on the RegEx
    ''' category.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        mode = "NEW"
    End Sub
    ''' <summary>
    ''' strmasktype must match a combo item's text to select its category on load.
    ''' </summary>
    Public Sub New(ByVal strmode As String, ByVal strmaskid As String, ByVal strmasktype As String)
        InitializeComponent()
        mode = strmode
        maskid_edit = strmaskid
        masktype_edit = strmasktype

    End Sub

    ''' <summary>
    ''' Stores the selected MASKID in STRMASKID, or an empty string when nothing is selected, then
    ''' setting DialogResult closes the modal dialog with OK.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If Not lstMask.SelectedItem Is Nothing Then
                Dim row As DataRowView = CType(lstMask.SelectedItem, DataRowView)

                STRMASKID = row.Row("MASKID").ToString
            Else
                STRMASKID = ""
            End If


            DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Closes with Cancel and leaves STRMASKID unchanged.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Clears PROPERTIES.MASKID before deleting the mask so no property row is left pointing at a
    ''' removed mask, then removes the row from the bound table so the list updates without a
    ''' requery.
    ''' </summary>
    Private Sub btndel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btndel.Click
        Try
            If lstMask.SelectedItems.Count > 0 Then
                Dim selectedObj As Object = lstMask.SelectedItem
                Dim row As DataRowView = CType(lstMask.SelectedItem, DataRowView)
                ' Column 0 is MASKID because every list query selects it first; single quotes are
                ' doubled before it goes into the SQL.
                Dim selectItem As String = CType(row.Row(0), String)
                objDB.cmdExecuteNonQuery("UPDATE PROPERTIES SET MASKID=NULL WHERE MASKID='" & selectItem.Replace("'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
                objDB.cmdExecuteNonQuery("DELETE FROM MASK WHERE MASKID='" & selectItem.Replace("'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
                CType(lstMask.DataSource, DataTable).Rows.Remove(CType(lstMask.SelectedItem, DataRowView).Row)
                lstMask.Update()
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' IndexFromPoint returns -1 when the pointer is over no item, which hides the hint.
    ''' </summary>
    Private Sub listBoxControl1_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles lstMask.MouseMove
        Dim lc As DevExpress.XtraEditors.ListBoxControl = TryCast(sender, DevExpress.XtraEditors.ListBoxControl)
        Dim index As Integer = lc.IndexFromPoint(New Point(e.X, e.Y))
        If index <> -1 Then
            ' When SAMPLE is empty the hint falls back to the raw mask, so a row with no sample
            ' and EDITMASK "\d{3}" shows "Mask:\d{3}".
            Dim sample As String = CType(lc.GetItem(index), DataRowView).DataView(index)("SAMPLE").ToString
            If sample = "" Then
                sample = "Mask:" & CType(lc.GetItem(index), DataRowView).DataView(index)("EDITMASK").ToString
            Else
                sample = "Sample:" & sample
            End If
            If sample <> "" Then
                ToolTipController1.ShowHint(sample, lc.PointToScreen(New Point(e.X, e.Y)))
            Else
                ToolTipController1.HideHint()
            End If
        Else : ToolTipController1.HideHint()
        End If
    End Sub

    ''' <summary>
    ''' Hides the hint so it does not linger after the pointer leaves the list.
    ''' </summary>
    Private Sub listBoxControl1_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles lstMask.MouseLeave
        ToolTipController1.HideHint()

    End Sub

    ''' <summary>
    ''' Shows the selected mask's EDITMASK in txtMask; a cleared selection leaves the previous text
    ''' in place.
    ''' </summary>
    Private Sub lstMask_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstMask.SelectedIndexChanged
        Try
            If Not lstMask.SelectedItem Is Nothing Then
                Dim row As DataRowView = CType(lstMask.SelectedItem, DataRowView)
                txtMask.Text = row.Row("EDITMASK").ToString
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then MsgBox(ex.ToString)
        End Try

    End Sub

End Class
