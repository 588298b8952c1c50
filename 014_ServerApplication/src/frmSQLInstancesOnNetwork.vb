' Fills a grid with the servers returned by EnumerateSQLServers while a wait dialog is shown, and
' closes with an OK result on the button or on a double-clicked row. The dialog is disposed in
' Finally whether or not the enumeration succeeded.
Imports DevExpress.XtraEditors
Imports GalbeRio

Public Class frmSQLInstancesOnNetwork
    Inherits XtraForm
    Dim objsqlInstance As SQLINSTANCES.SQLInfoEnumerator
    Private connWait As DevExpress.Utils.WaitDialogForm
    Private Sub frmSQLInstancesOnNetwork_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            MainModule.LoadApplicationIcon(Me)
            connWait = New DevExpress.Utils.WaitDialogForm("", My.Resources.frmSQLInstNetW_Waitdialog_msg, New System.Drawing.Size(200, 50), Me)
            connWait.Show()
            objsqlInstance = New SQLINSTANCES.SQLInfoEnumerator

            gdinstances.DataSource = objsqlInstance.EnumerateSQLServers
            ' The caption is set only after binding, because the grid's columns come from the data
            ' source.
            gvinstances.Columns(0).Caption = My.Resources.frmSQLInstNetW_gvinstances_Col_cap
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            ' Errors are always logged but shown only when show_error is set.
            If show_error Then MessageBox.Show(ex.ToString)
        Finally
            connWait.Dispose()
        End Try
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub gvinstances_DoubleClick(sender As Object, e As EventArgs) Handles gvinstances.DoubleClick
        ' Negative row handles mean no data row is focused, so the dialog stays open.
        If gvinstances.FocusedRowHandle >= 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub
End Class
