' Lets the user permanently delete stored files whose creation or modification date falls before a
' chosen day. The purge button checks that a date was entered, asks for confirmation and selects
' the matching FILEID values from CONTAINER (DOCUMENTTYPE '0'). It then passes each ID to
' PermanentDelete, which runs one stored procedure inside a transaction when none is already open
' on objDB. A failed row is logged and the loop moves on to the next ID.
Imports DevExpress.XtraEditors
Imports GalbeRio

Public Class frmPurgeFiles
    Private Sub btnPurge_Click(sender As Object, e As EventArgs) Handles btnPurge.Click
        Dim msgWait As DevExpress.Utils.WaitDialogForm = Nothing
        Try
            If Valid() = False Then Exit Sub
            ' Index 0 compares against FILECREATEDDATE and index 1 against FILEMODIFIEDDATE; the
            ' same index picks the confirmation message key and the query below.
            Dim PurgeFile As Integer = cmbPurgeBy.SelectedIndex
            ' The invariant culture keeps the text in month/day/year form on any locale, so the
            ' fifth of March gives "03/05/" followed by the four-digit year in both the prompt and
            ' the SQL.
            Dim strDate As String = dtEditFile.DateTime.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
            Dim result As DialogResult
            If PurgeFile = 0 Then
                result = XtraMessageBox.Show(String.Format(Message("GN23"), strDate), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            Else
                result = XtraMessageBox.Show(String.Format(Message("GN24"), strDate), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            End If
            If result = Windows.Forms.DialogResult.Yes Then
                WaitCursor()
                msgWait = New DevExpress.Utils.WaitDialogForm("", My.Resources.App_PleaseWait, New System.Drawing.Size(150, 50), Me)
                msgWait.Show()
                Dim DS As DataSet = Nothing
                Select Case PurgeFile
                    Case 0
                        ' The comparison is strictly less-than and the string has no time part, so
                        ' only rows dated before the chosen day's start match.
                        DS = objDB.cmdDataset("SELECT FILEID FROM CONTAINER WHERE DOCUMENTTYPE='0' AND FILECREATEDDATE < '" & strDate & "'")
                    Case 1
                        DS = objDB.cmdDataset("SELECT FILEID FROM CONTAINER WHERE DOCUMENTTYPE='0' AND FILEMODIFIEDDATE < '" & strDate & "'")
                End Select
                ' PermanentDelete logs its own errors and returns False rather than throwing, and
                ' its result is not checked, so a failed row never stops the loop.
                For i = 0 To DS.Tables(0).Rows.Count - 1
                    Try
                        PermanentDelete(DS.Tables(0).Rows(i)("FILEID"))
                    Catch ex As Exception
                        WriteLogServer(ex.ToString)
                    End Try
                Next
                ' The wait dialog is closed before the completion message; if something throws
                ' earlier, the outer Catch disposes it instead.
                msgWait.Dispose()
                DefaultCursorSB()
                XtraMessageBox.Show(Message("PU4"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' The form closes only after the purge runs; answering No leaves it open so the
                ' user can change the date.
                Me.Close()
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
            If msgWait IsNot Nothing Then msgWait.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Each parameter is added at the same index in the name, value, direction, type and size
    ''' lists. Direction 1 marks inputs and 2 marks outputs (VERID, FEXTN), which start as DBNull.
    ''' arrParam and arrValue are not declared here and are replaced on every call.
    ''' </summary>
    Function PermanentDelete(ByVal strFileFolderID As String) As Boolean
        Dim tran As Boolean
        Try
            Dim Path As String = GetPath(strFileFolderID.ToString, "X")
            Dim arrPath() As String = Path.Split(">")
            arrParam = New ArrayList
            arrValue = New ArrayList
            Dim arrParamDirection As New ArrayList
            Dim arrOutValue As New ArrayList
            Dim arrParamType As New ArrayList
            Dim arrParamSize As New ArrayList
            arrParam.Add("FILEFOLDERID")
            arrValue.Add(strFileFolderID)
            arrParamDirection.Add(1)
            arrParamType.Add(SqlDbType.Char)
            arrParamSize.Add(10)
            arrParam.Add("UID")
            arrValue.Add(strUserId)
            arrParamDirection.Add(1)
            arrParamType.Add(SqlDbType.Char)
            arrParamSize.Add(6)
            arrParam.Add("STATE")
            arrValue.Add(CStr("Y"))
            arrParamDirection.Add(1)
            arrParamType.Add(SqlDbType.Char)
            arrParamSize.Add(1)
            arrParam.Add("VERID")
            arrValue.Add(DBNull.Value)
            arrParamDirection.Add(2)
            arrParamType.Add(SqlDbType.NVarChar)
            arrParamSize.Add(4000)
            arrParam.Add("FEXTN")
            arrValue.Add(DBNull.Value)
            arrParamDirection.Add(2)
            arrParamType.Add(SqlDbType.NVarChar)
            arrParamSize.Add(4000)
            ' tran is True only when this call opened the transaction, so only then does it
            ' commit, roll back or refresh. A transaction the caller already holds is left for the
            ' caller to finish.
            If objDB.blnTran = False Then
                objDB.BeginTran()
                tran = True
            End If
            objDB.storeProcedureNonQuery("PERMANENT_DELETEFILEFOLDER", arrParam, arrValue, arrParamDirection, arrOutValue, arrParamType, arrParamSize)
            If tran = True Then objDB.CommitTran()
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            ' Rolls back only a transaction this call opened that is still active.
            If tran = True And objDB.blnTran = True Then
                objDB.RollbackTran()
            End If
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
            Return False
        Finally
            If tran = True Then objDB.MemoryRefresh()
            OptimizeMemory()
        End Try
    End Function
    ''' <summary>
    ''' If the date editor is empty, message PU3 is shown and the result is False. If an exception
    ''' occurs, no Return runs and the function yields the default False.
    ''' </summary>
    Function Valid() As Boolean
        Try
            If dtEditFile.Text = "" Then
                XtraMessageBox.Show(Message("PU3"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            Return True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Function
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Private Sub frmPurgeFiles_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            Me.Text = strDVTitleServer
            ' Defaults the purge to the creation-date comparison.
            cmbPurgeBy.SelectedIndex = 0
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class
