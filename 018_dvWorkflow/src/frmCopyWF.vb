' Copies an existing workflow under a new name in a modal dialog. The constructor receives the
' source workflow's name and id. The name prefills the textbox, and the id is kept for the copy.
' On OK the new name must be non-blank and must not match any WFMASTER name, ignoring case. Then
' WF_CREATEWORKFLOWBYID runs with the source id and the new name.
Imports DevExpress.XtraEditors
Imports GalbeRio

Public Class frmCopyWF
    ''' <summary>
    ''' Id of the source workflow, set once in the constructor and sent unchanged to the stored
    ''' procedure.
    ''' </summary>
    Private WFID As String

#Region " Form Event "

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Dim blnDBTran As Boolean
        Try

            If txtWFName.Text.Trim = "" Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Me, mainmodule.Message("W2"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtWFName.Focus()
                Exit Sub
            End If

            ' A failed lookup also counts as a duplicate, so a database error shows this warning
            ' instead of attempting the copy.
            If IsDuplicateWorkFlow() Then
                DevExpress.XtraEditors.XtraMessageBox.Show(Me, String.Format(mainmodule.Message("W1"), My.Resources.Workflow), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtWFName.Focus()
                Exit Sub
            End If

            ' blnDBTran records whether this handler opened the transaction, so only a transaction
            ' it owns is committed or rolled back.
            If (objDB.blnTran = False) Then
                objDB.BeginTran()
                blnDBTran = True
            End If

            ' The names and values are matched by index, so each Add pair must stay together and
            ' in the same order.
            Dim listValueName As New ArrayList()
            Dim listValue As New ArrayList()

            listValueName.Add("WFID")
            listValue.Add(WFID)

            listValueName.Add("WFNAME")
            listValue.Add(txtWFName.Text.Trim())

            objDB.storeProcedureNonQuery("WF_CREATEWORKFLOWBYID", listValueName, listValue)

            ' Inside an outer transaction the commit is left to its owner, but the result is still set.
            If blnDBTran And objDB.blnTran Then
                objDB.CommitTran()
            End If
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            listValueName = Nothing
            listValue = Nothing
        Catch ex As Exception
            ' Errors are logged and shown, and the dialog stays open.
            If mainmodule._controlUseAt = mainmodule.UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf mainmodule._controlUseAt = mainmodule.UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            ' The transaction is rolled back only if this handler began it and it is still open;
            ' an outer transaction is left to its owner.
            If blnDBTran And objDB.blnTran Then
                objDB.RollbackTran()
            End If
            DevExpress.XtraEditors.XtraMessageBox.Show(Me, ex.Message, strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        ' Setting DialogResult closes a modally shown dialog without touching the database.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

#End Region

#Region " Constructor "

    Public Sub New(ByVal wfname As String, ByVal WFID As String)
        InitializeComponent()
        txtWFName.Text = wfname
        Me.WFID = WFID
    End Sub

#End Region

#Region " Private Methods\Functions "

    Private Function IsDuplicateWorkFlow() As Boolean
        Try
            ' Both sides are upper-cased, so "Invoice" matches an existing "INVOICE". Quotes are
            ' doubled so that O'Neil becomes O''Neil inside the N'' literal.
            If objDB.cmdExecuteScalar("SELECT COUNT(*) FROM WFMASTER WHERE UPPER(WFNAME) = N'" + txtWFName.Text.Trim.ToUpper().Replace("'", "''") + "'", False) > 0 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            If mainmodule._controlUseAt = mainmodule.UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf mainmodule._controlUseAt = mainmodule.UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
            ' Returning True on error blocks the copy rather than risking a duplicate name.
            Return True
        End Try
    End Function

#End Region

    Private Sub frmCopyWF_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' An icon failure is only logged, so the form still opens.
            mainmodule.LoadApplicationIcon(Me)
        Catch ex As Exception
            If mainmodule._controlUseAt = mainmodule.UseAt.Client Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Client, ex)
            ElseIf mainmodule._controlUseAt = mainmodule.UseAt.Server Then
                GalbeRio.ModMain.WriteLogError(GalbeRio.ModMain.LogLocation.Server, ex)
            End If
        End Try
    End Sub
End Class
