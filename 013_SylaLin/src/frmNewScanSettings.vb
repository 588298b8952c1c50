' A dialog for naming a new scan setting, with a lookup listing the existing SCAN_SETTING rows. On
' load it fills the lookup from the database, adds a blank entry at the top and selects it. The
' lookup's change handler keeps the chosen id in scanid. OK only closes the dialog when the typed
' name is not blank and matches no existing name, ignoring case.
Imports DevExpress.XtraEditors
Imports GalbeRio

Public Class frmNewScanSettings
    Dim dsscansettings As New DataSet
    Private scanid As String

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Public Sub New(ByRef objdb As DBOperation.clsSQLDBOperation)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        objdb = objdb
    End Sub


    Private Sub NewScanSettings_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            Me.Text = strDVTitleClient & "- " & Me.Text
            Dim row As DataRow
            objdb.cmdDataset("SELECT * FROM SCAN_SETTING ORDER BY SCANSETTINGNAME", dsscansettings, Nothing)
            ' Adds a placeholder row with id "-1" and a blank name, so the lookup can show "no
            ' setting chosen".
            row = dsscansettings.Tables(0).NewRow
            row("SCAN_SETTING_ID") = "-1"
            row("SCANSETTINGNAME") = " "
            ' Inserting at index 0 puts the blank row above the alphabetically sorted names.
            dsscansettings.Tables(0).Rows.InsertAt(row, 0)
            dsscansettings.Tables(0).TableName = "DTSCANSETTING"
            Dim columns(1) As DataColumn
            columns(0) = dsscansettings.Tables(0).Columns(0)

            dsscansettings.Tables(0).PrimaryKey = columns

            Me.lkpscansettings.Properties.DataSource = dsscansettings.Tables(0)
            Me.lkpscansettings.Properties.DisplayMember = "SCANSETTINGNAME"
            Me.lkpscansettings.Properties.ValueMember = "SCAN_SETTING_ID"

            Me.lkpscansettings.Properties.DataSource = dsscansettings.Tables(0)
            Me.lkpscansettings.Properties.DisplayMember = "SCANSETTINGNAME"
            Me.lkpscansettings.Properties.ValueMember = "SCAN_SETTING_ID"
            Me.lkpscansettings.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("SCANSETTINGNAME", 0))

            ' After the insert the table always has at least one row, so this picks the
            ' placeholder's "-1" as the first selection.
            If dsscansettings.Tables(0).Rows.Count <> 0 Then
                scanid = dsscansettings.Tables(0).Rows(0).Item(0)
            Else
                scanid = "-1"
            End If
            Me.lkpscansettings.EditValue = scanid

            txtnName.Focus()

        Catch ex As Exception
            ' Errors are always logged and only shown to the user when show_error is set.
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub


    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try


            If txtnName.Text.Trim = "" Then
                XtraMessageBox.Show(Message("A236"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                ' Both sides are upper-cased so the duplicate check ignores case, and quotes are
                ' doubled to keep the SQL literal intact; for example, O'Brien becomes 'O''BRIEN'.
                Dim exist_scan As String = objdb.cmdExecuteScalar("SELECT SCANSETTINGNAME FROM SCAN_SETTING WHERE UPPER(SCANSETTINGNAME)='" & Replace(Trim(txtnName.Text.ToString.ToUpper), "'", "''") & "'", False)
                ' The code treats "-1" as "no matching name"; any other result means the name is
                ' already taken.
                If exist_scan <> "-1" Then
                    XtraMessageBox.Show(Message("A247"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End If
            ' Setting DialogResult closes a modally shown form and reports OK to the caller.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    Private Sub lkpscansettings_EditValueChanged(sender As Object, e As EventArgs) Handles lkpscansettings.EditValueChanged
        ' Keeps scanid in step with the user's choice, including the "-1" placeholder.
        scanid = Me.lkpscansettings.EditValue
    End Sub
End Class
