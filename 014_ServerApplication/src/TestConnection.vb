' A form that checks a database connection by running one user-typed SELECT through objDB and
' storing its scalar value in the public result field. A failed run is logged, optionally shown in
' full, and the linked server named in serverName is dropped with sp_dropserver. Closing the form
' drops that linked server too. The form only hides after a successful run, so its caller can
' still read result from the same instance.
Imports GalbeRio.ModMain
Public Class TestConnection
    Public serverName As String
    Public user As String
    Public password As String
    Public query As String
    Public result As String
    Private Sub btnTestQuery_Click(sender As Object, e As EventArgs) Handles btnTestQuery.Click
        Try

            ' Trimming and uppercasing makes the SELECT check case-insensitive, so " select 1 "
            ' becomes "SELECT 1"; the uppercased text is also what gets executed.
            query = txttestQuery.Text.Trim().ToUpper()
            ' Any comma rejects the query before it reaches the database, so a multi-column query
            ' such as "SELECT A, B" is refused.
            If query.Contains(",") Then
                DevExpress.XtraEditors.XtraMessageBox.Show("Please Enter Valid Query.", strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If Not query.StartsWith("SELECT") Then
                DevExpress.XtraEditors.XtraMessageBox.Show("Please Enter Select Query.", strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            result = objDB.cmdExecuteScalar(query, False)

            ' Hiding instead of closing means FormClosed does not fire here, so the linked server
            ' is kept after a successful test.
            If DevExpress.XtraEditors.XtraMessageBox.Show("Query executed successfully.", strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information) = Windows.Forms.DialogResult.OK Then
                Me.Hide()
            End If
        Catch ex As Exception
            DevExpress.XtraEditors.XtraMessageBox.Show("Please check connection.", strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Information)
            WriteLogServer(ex.ToString)
            If (show_error) Then
                MessageBox.Show(ex.ToString)
            End If

            ' Any exception in the block, including a failed validation message box, ends in this
            ' drop.
            deleteLinkedServer(serverName)
        End Try
    End Sub

    Private Sub TestConnection_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If (show_error) Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    'drop linked server
    Public Sub deleteLinkedServer(ByVal server As String)
        Try
            Dim arr As New ArrayList
            Dim arrID As New ArrayList
            Dim arrcond As New ArrayList
            Dim arrValues As New ArrayList
            Dim arrSQLDataType As New ArrayList
            Dim arrSize As New ArrayList


            ' The lists are parallel: each index describes one procedure parameter by name, value,
            ' direction, SQL type and size. arrValues is passed empty.
            arr.Add("SERVER")
            arrID.Add(server)
            arrcond.Add(ParameterDirection.Input)
            arrSQLDataType.Add(SqlDbType.NVarChar)
            arrSize.Add(128)

            ' Passing 'droplogins' makes sp_dropserver also remove the login mappings held for
            ' that server, not just the server entry.
            arr.Add("droplogins")
            arrID.Add("DROPLOGINS".ToLower())
            arrcond.Add(ParameterDirection.Input)
            arrSQLDataType.Add(SqlDbType.Char)
            arrSize.Add(10)

            objDB.storeProcedureScalar("sp_dropserver", arr, arrID, arrcond, arrValues, arrSQLDataType, arrSize)

            ' The lists are local, so clearing them only empties them after the call.
            arr.Clear()
            arrID.Clear()
            arrcond.Clear()
            arrValues.Clear()
            arrSQLDataType.Clear()
            arrSize.Clear()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If (show_error) Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    Private Sub TestConnection_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Try
            ' Every close tries the drop, whether or not a test ran or succeeded.
            deleteLinkedServer(Me.serverName)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If (show_error) Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

End Class
