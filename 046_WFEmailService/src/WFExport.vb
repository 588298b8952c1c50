Imports System.IO
Imports DBOperation
Imports GalbeRio

''' <summary>
''' Writes out the documents of the workflows that have taken a transition with an export action (TRANSEXPORT of
''' the transition, set in its actions as "folder♠subfolder♥options"): each workflow step reached through such a
''' transition (WFINSTANCEDETAILS.TRANSID) and not yet exported has the documents of its instance (DOCIDS, file ids
''' separated by commas) written to that folder under their names; the step is then marked EXPORTED.
''' </summary>
Public Class WFExport
    Implements IDisposable

    Private objDB As clsSQLDBOperation

    Public Sub Workflow_Export()
        objDB = New clsSQLDBOperation(connectionString)
        objDB.OpenConnection()
        If Not objDB.blnConOpen Then Exit Sub
        Dim dt As DataTable = objDB.cmdDataTable("SELECT D.PROCESSID, M.DOCIDS, T.TRANSEXPORT FROM WFINSTANCEDETAILS D " &
            "INNER JOIN WFINSTANCEMASTER M ON M.INSTANCEID = D.INSTANCEID INNER JOIN WFSTEPTRANSITIONS T ON T.TRANSID = D.TRANSID " &
            "WHERE D.EXPORTED = 0 AND ISNULL(T.TRANSEXPORT, '') <> ''")
        For Each dr As DataRow In dt.Rows
            Try
                Dim target() As String = dr("TRANSEXPORT").ToString.Split("♥"c)(0).Split("♠"c)
                Dim folder As String = If(target.Length > 1 AndAlso target(1) <> "", Path.Combine(target(0), target(1)), target(0))
                Directory.CreateDirectory(folder)
                For Each fileId As String In dr("DOCIDS").ToString.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
                    Using cmd As New SqlClient.SqlCommand("SELECT FILENAME, DOCUMENT FROM CONTAINER WHERE FILEID = @FILEID", objDB.sqlcon)
                        cmd.Parameters.AddWithValue("@FILEID", fileId.Trim)
                        Using rd As SqlClient.SqlDataReader = cmd.ExecuteReader()
                            If rd.Read() AndAlso Not rd.IsDBNull(1) Then File.WriteAllBytes(Path.Combine(folder, rd.GetString(0)), CType(rd(1), Byte()))
                        End Using
                    End Using
                Next
                objDB.cmdExecuteNonQuery("UPDATE WFINSTANCEDETAILS SET EXPORTED = 1 WHERE PROCESSID = @PROCESSID", New ArrayList From {"PROCESSID"}, New ArrayList From {dr("PROCESSID")})
            Catch ex As Exception
                WriteLogServer(ex.ToString)
            End Try
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If objDB IsNot Nothing Then objDB.Dispose()
    End Sub
End Class
