' A dialog that picks or types one static value in a grid lookup. The constructor works on a copy
' of the caller's property table, so rows added here leave the original untouched. On load the
' copy loses its "Edit" column and the row holding the AddNew resource text. It is then bound with
' column 2 as display and column 1 as value, and both leading columns are hidden. Text not found
' in the list raises ProcessNewValue, which appends it as a row and selects it. The Save and
' Cancel buttons only set DialogResult.
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils
Imports System.Data.SqlClient
Imports Melranexdbop.DBConn
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls

Public Class frmAddStaticValue
    Enum Mode
        ADD = 0
        EDIT = 1
    End Enum
    ''' <summary>
    ''' The parameterless constructor leaves these at ADD mode, empty id and empty text.
    ''' </summary>
    Dim OMode As Mode = Mode.ADD
    Dim sID As String = ""
    Dim sText As String = ""
    Private _dtProp As DataTable = Nothing

    Public Sub New()
        InitializeComponent()
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub
    Public Sub New(ByVal opmode As Mode, ByVal strid As String, ByVal strtext As String, ByVal dtprop As DataTable)
        InitializeComponent()
        OMode = opmode
        sID = strid
        sText = strtext
        ' Copy needs a non-null table and duplicates both its structure and its rows.
        _dtProp = dtprop.Copy
        Me.StartPosition = FormStartPosition.CenterScreen
    End Sub


    Private Sub btnSaveValue_Click(sender As Object, e As EventArgs) Handles btnSaveValue.Click
        ' Setting DialogResult closes a form shown with ShowDialog and reports which button was
        ' used.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub frmAddStaticValue_Load(sender As Object, e As EventArgs) Handles Me.Load
        Dim Ic = New System.Drawing.Icon(System.Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream(GetType(ProfileProperty), "AppIcon.ico"))
        Me.Icon = Ic
        ' In EDIT mode the current text and id are preset before the list is bound.
        If OMode = Mode.EDIT Then
            Me.Text = "Edit"
            glkpStatic.Text = sText
            glkpStatic.Tag = sID
        End If
        If _dtProp IsNot Nothing Then
            If _dtProp.Columns.Contains("Edit") Then
                _dtProp.Columns.Remove("Edit")
            End If
            ' Only the first row whose column-2 text equals the AddNew resource string is removed,
            ' so it is not offered as a choice.
            Dim valuecol As String = _dtProp.Columns(2).ColumnName
            Dim rws = _dtProp.Select(valuecol & "='" & My.Resources.AddNew & "'")
            If rws.Count > 0 Then
                _dtProp.Rows.Remove(rws(0))
            End If
            _dtProp.AcceptChanges()
        End If
        If _dtProp IsNot Nothing Then
        With Me.glkpStatic
            .Properties.DataSource = _dtProp
            .Properties.PopulateViewColumns()
            .Properties.DisplayMember = _dtProp.Columns(2).ToString
            .Properties.ValueMember = _dtProp.Columns(1).ToString
            .Properties.TextEditStyle = TextEditStyles.Standard
            .Properties.ImmediatePopup = True
            .Properties.AutoHeight = False
            .Properties.NullText = " "
            .ReadOnly = False
            .Properties.ShowFooter = False
            .Properties.AutoHeight = False
            .Properties.PopupFormMinSize = New System.Drawing.Size(200, 100)
            .Properties.PopupFormSize = New System.Drawing.Size(200, 100)
            .Properties.View.OptionsView.ShowColumnHeaders = False
            .Properties.View.OptionsView.ShowIndicator = False
            .Properties.View.OptionsView.ShowHorizontalLines = DefaultBoolean.False
            .Properties.View.OptionsView.ShowVerticalLines = DefaultBoolean.False
            .Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
            .Properties.View.BestFitColumns(True)
            ' The count checks avoid index errors when the view has fewer columns. Otherwise only
            ' the display column stays visible.
            If .Properties.View.Columns.Count > 0 Then
                .Properties.View.Columns(0).Visible = False
            End If
            If .Properties.View.Columns.Count > 1 Then
                .Properties.View.Columns(1).Visible = False
            End If
        End With
        End If
    End Sub
    Private Sub glkpStatic_ProcessNewValue(sender As Object, e As ProcessNewValueEventArgs) Handles glkpStatic.ProcessNewValue
        Try
            Dim ctrl As GridLookUpEdit = CType(sender, GridLookUpEdit)
            ' Both empty and whitespace-only input clear the selection and mark the event handled,
            ' so no new row is made.
            If e.DisplayValue.ToString = String.Empty Then
                ctrl.EditValue = Nothing
                e.Handled = True
            ElseIf e.DisplayValue.ToString.Trim = String.Empty Then
                ctrl.EditValue = Nothing
                e.Handled = True
                Exit Sub
            Else
                ' Input longer than 255 characters is cut to its first 255.
                If e.DisplayValue.ToString.Length > 255 Then
                    e.DisplayValue = e.DisplayValue.ToString.Substring(0, 255)
                End If
                Dim MaxID As String
                ' The PID stored is 1 for an empty table and 11111 otherwise.
                If _dtProp.Rows.Count = 0 Then
                    MaxID = 1
                Else
                    MaxID = 11111
                    ' The comparison is exact and case-sensitive. Text already present adds
                    ' nothing and is only marked handled.
                    Dim dr = From row In _dtProp Where row.Item(ctrl.Properties.DisplayMember).ToString = CStr(e.DisplayValue) Select row
                    If dr.Count > 0 Then
                        e.Handled = True
                        Exit Sub
                    End If
                End If

                ' The typed text fills both the value and display columns. Setting EditValue to
                ' that text then selects the new row. Typing "Blue" into a non-empty list adds
                ' value "Blue", display "Blue", PID 11111.
                Dim nrow As DataRow = _dtProp.NewRow
                nrow.Item(1) = e.DisplayValue
                nrow.Item(2) = e.DisplayValue
                nrow.Item("PID") = MaxID
                _dtProp.Rows.Add(nrow)
                _dtProp.AcceptChanges()
                ctrl.EditValue = e.DisplayValue
                ctrl.ToolTip = e.DisplayValue
                e.Handled = True
            End If
        Catch ex As Exception
            ' Any failure is shown in a message box titled with the form caption, and the event
            ' stays unhandled.
            XtraMessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    
End Class
