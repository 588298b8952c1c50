''' <summary>
''' State shared by the background jobs: the connection string OnStart builds from the registry.
''' </summary>
Public Module mainMod
    Public connectionString As String

    ''' <summary>A SELECT on db's connection; nameValues holds name, value, name, value ...</summary>
    Friend Function Query(ByVal db As DBOperation.clsSQLDBOperation, ByVal sql As String, ByVal ParamArray nameValues() As Object) As DataTable
        Dim dt As New DataTable
        Using cmd As New SqlClient.SqlCommand(sql, db.sqlcon)
            For i As Integer = 0 To nameValues.Length - 1 Step 2
                cmd.Parameters.AddWithValue("@" & CStr(nameValues(i)), nameValues(i + 1))
            Next
            Using da As New SqlClient.SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function
End Module
