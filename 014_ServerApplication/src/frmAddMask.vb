' A dialog adds or edits one row of the MASK table, which it always saves with type RegEx and
' marked custom. The constructor sets the mode ("ADD" or "EDIT") and, for edit, the row whose
' name, edit mask and sample fill the fields on load. A lookup of existing RegEx masks, headed by
' a blank row, lets the user copy an edit mask into the text box through its change handler. OK
' runs the checks, then passes parallel column lists to the ADDMASK stored procedure and closes
' with DialogResult OK.
Imports System.Data.SqlClient
Public Class frmAddMask
    ''' <summary>
    ''' With any value other than "ADD" or "EDIT", Load fills nothing, and validation and save take
    ''' the edit branches, which read dredit.
    ''' </summary>
    Dim mode As String
    ''' <summary>
    ''' Set only when the constructor gets a row. In edit mode, load, validation and save read
    ''' MASKID, MASKNAME, EDITMASK and SAMPLE from it.
    ''' </summary>
    Dim dredit As DataRow

    Private Sub FillLookupMask()
        Try
            Dim dt As DataTable = objDB.cmdDataTable("SELECT MASKID, MASKNAME, EDITMASK FROM MASK WHERE  MASKTYPE='RegEx' ORDER BY MASKNAME")

            ' The blank row with MASKID "-99" heads the list so the lookup can show no choice. Its
            ' empty EDITMASK clears the edit mask box if it is picked.
            Dim dr As DataRow = dt.NewRow
            dr("MASKID") = "-99"
            dr("MASKNAME") = ""
            dr("EDITMASK") = ""
            dt.Rows.InsertAt(dr, 0)

            lkpMask.Properties.DataSource = dt
            lkpMask.Properties.PopulateColumns()

            lkpMask.Properties.DisplayMember = "MASKNAME"
            lkpMask.Properties.ValueMember = "MASKID"
            lkpMask.Properties.Columns("MASKID").Visible = False
            lkpMask.Properties.Columns("EDITMASK").Visible = False


            lkpMask.Properties.ShowHeader = False
            lkpMask.Properties.ShowFooter = False

            If mode = "EDIT" Then
                lkpMask.EditValue = "-99"
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try

    End Sub

    Private Sub frmAddMask_Load(sender As Object, e As EventArgs) Handles Me.Load
        LoadApplicationIcon(Me)
        If mode = "EDIT" Then
            Me.Text = My.Resources.Resources.Mask_edit

            txtMaskName.Text = dredit("MASKNAME")

            ' The lookup is filled before the edit mask is read from the row, so the stored
            ' EDITMASK replaces whatever the change handler writes when the blank row is selected.
            FillLookupMask()

            txtEditMask.Text = dredit("EDITMASK")
            txtSample.Text = dredit("SAMPLE")

        ElseIf mode = "ADD" Then
            FillLookupMask()

            Me.Text = My.Resources.Resources.Mask_add
        End If
    End Sub

    Private Function VALIDATION() As Boolean

        Try

            ' The checks run in the order sample, name, duplicate name. The first failure shows
            ' its message, focuses its field and returns False.
            If txtSample.Text.Trim = "" Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("A437"), strDVTitleClient, MessageBoxButtons.OK)
                txtSample.Focus()
                Return False
            End If
            If txtMaskName.Text.Trim = "" Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("A438"), strDVTitleClient, MessageBoxButtons.OK)
                txtMaskName.Focus()
                Return False
            End If

            Dim i As Integer
            If mode = "ADD" Then
                ' In add mode, a mask of any type with the same trimmed name counts as a
                ' duplicate. Quotes are doubled, so a name A'B is sent as 'A''B'.
                i = objDB.cmdExecuteScalar("SELECT COUNT(MASKNAME ) FROM MASK WHERE MASKNAME='" & txtMaskName.Text.Trim.Replace("'", "''") & "'", False)
            Else
                ' When editing, the mask's own row is excluded and only names of type RegEx, the type
                ' the save stores, count as duplicates.
                i = objDB.cmdExecuteScalar("SELECT COUNT(MASKNAME ) FROM MASK WHERE MASKNAME='" & txtMaskName.Text.Trim.Replace("'", "''") & "' AND MASKID<>'" & dredit("MASKID").ToString.Replace("'", "''") & "' AND MASKTYPE='RegEx'", False)
            End If

            If i > 0 Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Message("A439"), strDVTitleClient, MessageBoxButtons.OK)
                txtMaskName.Focus()
                Return False
            End If

            Return True

        Catch ex As Exception
            ' After an exception the function reaches End Function and returns the default False,
            ' so the save does not run.
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            Dim ColName As New ArrayList
            Dim ColValue As New ArrayList
            Dim ColType As New ArrayList
            Dim ColSize As New ArrayList
            Dim ColSign As New ArrayList
            Dim wherecol As New ArrayList

            If VALIDATION() = False Then
                Exit Sub
            End If

            ' Each column adds one entry to each of the five lists at the same index, so the lists
            ' must stay equal in length and order. wherecol stays empty.
            ColName.Add("MASKID")
            If mode = "ADD" Then
                ' Add mode sends "-1" as the id, while edit mode sends the row's own MASKID.
                ColValue.Add("-1")
            Else
                ColValue.Add(dredit("MASKID"))
            End If
            ColType.Add(SqlDbType.Char)
            ColSize.Add(10)
            ColSign.Add(1)

            ColName.Add("MASKNAME")
            ColValue.Add(txtMaskName.Text.Trim)
            ColType.Add(SqlDbType.NVarChar)
            ' An NVarChar size is the length of the value sent. For example, "Phone " trims to
            ' "Phone", which gives a size of 5.
            ColSize.Add(txtMaskName.Text.Trim.Length)
            ColSign.Add(1)

            ColName.Add("EDITMASK")
            ColValue.Add(txtEditMask.Text.Trim)
            ColType.Add(SqlDbType.NVarChar)
            ColSize.Add(txtEditMask.Text.Trim.Length)
            ColSign.Add(1)

            ColName.Add("MASKTYPE")
            ColValue.Add("RegEx")
            ColType.Add(SqlDbType.VarChar)
            ColSize.Add(10)
            ColSign.Add(1)

            ColName.Add("CUSTOM")
            ColValue.Add(True)
            ColType.Add(SqlDbType.Bit)
            ColSize.Add(1)
            ColSign.Add(1)

            ColName.Add("SAMPLE")
            ColValue.Add(txtSample.Text.Trim)
            ColType.Add(SqlDbType.NVarChar)
            ColSize.Add(txtSample.Text.Length)
            ColSign.Add(1)

            objDB.storeProcedureNonQuery("ADDMASK", ColName, ColValue, ColSign, wherecol, ColType, ColSize)

            ColName.Clear()
            ColValue.Clear()
            ColType.Clear()
            ColSize.Clear()
            ColSign.Clear()

            ' The OK result is set only after the procedure call returns without an exception.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            Else
                ' Without show_error, only the exception message is shown, and the dialog stays
                ' open for another try.
                DevExpress.XtraEditors.XtraMessageBox.Show(ex.Message, strDVTitleClient, MessageBoxButtons.OK)
            End If
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' If dr is Nothing, dredit stays unset, which suits add mode only.
    ''' </summary>
    Public Sub New(openmode As String, ByRef dr As DataRow)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mode = openmode
        If dr IsNot Nothing Then
            dredit = dr
        End If

    End Sub

    Private Sub lkpMask_EditValueChanged(sender As Object, e As EventArgs) Handles lkpMask.EditValueChanged
        Try
            Dim drv As DataRowView = lkpMask.GetSelectedDataRow
            ' With no row selected, GetSelectedDataRow gives Nothing, and the edit mask text is
            ' left as it was.
            If drv Is Nothing = False Then
                txtEditMask.Text = drv("EDITMASK").ToString
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
End Class
