' Purges old audit history after the user confirms. Loading sets the title and defaults the cutoff
' picker to today's date. The purge handler asks a Yes/No question, deletes rows older than the
' cutoff from AUDITEVENT and PERMANENTDELTRAIL, and reports the date it used. Errors are logged,
' shown only when show_error is set, and leave the form open.
Option Strict Off
Option Explicit On

Imports DevExpress.XtraEditors

Public Class frmPurgeAudit
	Inherits DevExpress.XtraEditors.XtraForm
#Region " Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub
#End Region

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            If show_error Then
				MessageBox.Show(ex.ToString)
			End If
        End Try
    End Sub

    Private Sub cmdPurge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPurge.Click
        'This prompts user before deleting old entries
        Dim intAnswer As Integer
        Try
            intAnswer = XtraMessageBox.Show(Message("GN2"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
            ' Because Button2 is the default, pressing Enter answers No and nothing is deleted.
            If intAnswer = System.Windows.Forms.DialogResult.No Then Exit Sub

            ' The cutoff is formatted with the DateFormat resource and compared as a quoted
            ' literal using strict less-than, so entries stamped exactly at the cutoff are kept.
            objDB.cmdExecuteNonQuery("DELETE FROM AUDITEVENT WHERE AUDITEVENT.EVENTTIME < '" & Format(dtpPurgeDate.DateTime, My.Resources.DateFormat) & "'", Nothing, Nothing, Nothing, Nothing)

            objDB.cmdExecuteNonQuery("DELETE FROM PERMANENTDELTRAIL WHERE EVENTTIME < '" & Format(dtpPurgeDate.DateTime, My.Resources.DateFormat) & "'", Nothing, Nothing, Nothing, Nothing)

            XtraMessageBox.Show(Message("PU1") & " " & dtpPurgeDate.DateTime & " " & Message("PU2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
				MessageBox.Show(ex.ToString)
			End If
        End Try
    End Sub

    Private Sub frmPurgeAudit_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            Text = strDVTitleServer
            ' Now.Date drops the time of day, so the default cutoff is midnight at the start of
            ' today.
            Me.dtpPurgeDate.DateTime = Now.Date
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then
				MessageBox.Show(ex.ToString)
			End If
        End Try
    End Sub
End Class
