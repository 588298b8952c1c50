' Creates a new workflow from the one identified by WFID, under a name the user enters in this
' dialog. The constructor prefills the name and stores the source id. On OK the name must be
' non-blank and must not already exist in WFMASTER. Only then is WF_CREATEWORKFLOWBYID called with
' the id and the trimmed name.
Imports DevExpress.XtraEditors
Imports GalbeRio

Public Class frmCopyWF
    ''' <summary>
    ''' Source workflow id, set only in the constructor and passed to the stored procedure.
    ''' </summary>
    Private WFID As String

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click

        Dim blnMyTrans As Boolean

        Try
            If txtWFName.Text.Trim = "" Then
                XtraMessageBox.Show(Me, Message("W2"), strDVTitleServer, MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
                txtWFName.Focus()
                Exit Sub
            End If

            If IsDuplicateWorkFlow() Then
                XtraMessageBox.Show(Me, String.Format(Message("W1"), My.Resources.Workflow), strDVTitleServer, MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
                txtWFName.Focus()
                Exit Sub
            End If

            ' A transaction is begun only when none is active, and blnMyTrans records that this
            ' method owns it.
            If Not objDB.blnTran Then
                objDB.BeginTran()
                blnMyTrans = True
            End If

            Dim arrPName As New ArrayList
            Dim arrPValue As New ArrayList

            arrPName.Add("WFID")
            arrPValue.Add(WFID)
            arrPName.Add("WFNAME")
            arrPValue.Add(txtWFName.Text.Trim)

            objDB.storeProcedureNonQuery("WF_CREATEWORKFLOWBYID", arrPName, arrPValue)

            ' Inside an outer transaction the commit is left to its owner, but the result is still set.
            If blnMyTrans And objDB.blnTran Then
                objDB.CommitTran()
            End If
            Me.DialogResult = System.Windows.Forms.DialogResult.OK


            arrPName = Nothing
            arrPValue = Nothing

        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
            ' Errors are logged and shown, and the dialog stays open.
            If blnMyTrans And objDB.blnTran Then objDB.RollbackTran()
            XtraMessageBox.Show(Me, ex.Message, strDVTitleServer, MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Public Sub New(ByVal wfname As String, ByVal WFID As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        txtWFName.Text = wfname
        Me.WFID = WFID

    End Sub

    Private Function IsDuplicateWorkFlow() As Boolean
        Try
            ' Both sides are upper-cased, so "Flow" matches "FLOW". Quotes are doubled, so O'Neil
            ' becomes O''Neil inside the literal.
            If objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WFMASTER WHERE UPPER(WFNAME) = N'" & txtWFName.Text.Trim.ToUpper.Replace("'", "''") & "'", False) > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
            ' A failed lookup counts as a duplicate, so the copy is blocked and the duplicate
            ' warning is shown.
            Return True
        End Try
    End Function

    Private Sub frmCopyWF_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' A failure to set the icon is only logged, and the form still opens.
            LoadApplicationIcon(Me)
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try
    End Sub
End Class
