Imports System.Data.SqlClient
Imports System.Reflection

''' <summary>
''' Moves the classes that keep one table row per object (workflow, data export, user settings)
''' between their properties and the columns of the same name, with the values as parameters.
''' </summary>
Friend Module DataMap

    ''' <summary>Runs a SELECT on the shared connection; nameValues holds name, value, name, value ...</summary>
    Friend Function QueryTable(ByVal sql As String, ByVal ParamArray nameValues() As Object) As DataTable
        Dim dt As New DataTable
        Using cmd As New SqlCommand(sql, objDB.sqlcon)
            ' Inside a transaction of objDB, the last command carries it.
            If objDB.blnTran Then cmd.Transaction = objDB.sqlcmd.Transaction
            For i As Integer = 0 To nameValues.Length - 2 Step 2
                cmd.Parameters.AddWithValue("@" & CStr(nameValues(i)), DbValue(nameValues(i + 1)))
            Next
            Using da As New SqlDataAdapter(cmd)
                da.Fill(dt)
            End Using
        End Using
        Return dt
    End Function

    Friend Sub Execute(ByVal sql As String, ByVal ParamArray nameValues() As Object)
        Dim arrP As New ArrayList, arrV As New ArrayList
        For i As Integer = 0 To nameValues.Length - 2 Step 2
            arrP.Add(nameValues(i))
            arrV.Add(DbValue(nameValues(i + 1)))
        Next
        objDB.cmdExecuteNonQuery(sql, arrP, arrV)
    End Sub

    Friend Function DbValue(ByVal value As Object) As Object
        If value Is Nothing Then Return DBNull.Value
        If TypeOf value Is Date AndAlso CDate(value) = Date.MinValue Then Return DBNull.Value   ' a date not set yet
        If TypeOf value Is [Enum] Then Return Convert.ToInt32(value)
        Return value
    End Function

    Private ReadOnly htLastID As New Hashtable

    ''' <summary>
    ''' Next key of the form prefix + zero-padded number, as WF00000001. Keys handed out before
    ''' their rows are saved are not handed out again.
    ''' </summary>
    Friend Function NextID(ByVal table As String, ByVal keyName As String, ByVal prefix As String, ByVal digits As Integer) As String
        Dim lngMax As Long = If(htLastID.ContainsKey(table), CLng(htLastID(table)), 0)
        For Each dr As DataRow In objDB.cmdDataTable("SELECT " & keyName & " FROM " & table).Rows
            Dim strNum As String = Mid(CStr(dr(0)).Trim, prefix.Length + 1)
            If IsNumeric(strNum) AndAlso CLng(strNum) > lngMax Then lngMax = CLng(strNum)
        Next
        htLastID(table) = lngMax + 1
        Return prefix & (lngMax + 1).ToString.PadLeft(digits, "0"c)
    End Function

    Friend Sub FillFromRow(ByVal obj As Object, ByVal row As DataRow)
        For Each col As DataColumn In row.Table.Columns
            Dim p As PropertyInfo = obj.GetType.GetProperty(col.ColumnName, BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
            If p Is Nothing OrElse Not p.CanWrite OrElse IsDBNull(row(col)) Then Continue For
            Dim t As Type = If(Nullable.GetUnderlyingType(p.PropertyType), p.PropertyType)
            If t.IsEnum Then
                p.SetValue(obj, [Enum].ToObject(t, Convert.ToInt32(row(col))), Nothing)
            ElseIf Type.GetTypeCode(t) <> TypeCode.Object Then
                p.SetValue(obj, Convert.ChangeType(row(col), t), Nothing)
            End If
        Next
    End Sub

    ''' <summary>The columns of an object's table: the interface's properties that hold one value.</summary>
    Friend Function ColumnsOf(ByVal iface As Type) As List(Of PropertyInfo)
        Return iface.GetProperties.Where(Function(p) Type.GetTypeCode(If(Nullable.GetUnderlyingType(p.PropertyType), p.PropertyType)) <> TypeCode.Object OrElse p.PropertyType.IsEnum).ToList
    End Function

    ''' <summary>Inserts, updates or deletes the object's row, found by its key column.</summary>
    Friend Sub SaveObject(ByVal table As String, ByVal keyName As String, ByVal obj As Object, ByVal iface As Type, ByVal mode As SaveMode)
        Dim key As Object = iface.GetProperty(keyName).GetValue(obj, Nothing)
        If mode = SaveMode.Delete Then
            Execute("DELETE FROM " & table & " WHERE " & keyName & "=@" & keyName, keyName, key)
            Return
        End If
        Dim lstNames As New List(Of Object)
        Dim cols As New List(Of String)
        For Each p As PropertyInfo In ColumnsOf(iface)
            cols.Add(p.Name)
            lstNames.Add(p.Name)
            lstNames.Add(p.GetValue(obj, Nothing))
        Next
        If mode = SaveMode.Insert Then
            Execute("INSERT INTO " & table & " (" & String.Join(",", cols) & ") VALUES (@" & String.Join(",@", cols) & ")", lstNames.ToArray)
        Else
            Execute("UPDATE " & table & " SET " & String.Join(",", cols.Where(Function(c) c <> keyName).Select(Function(c) c & "=@" & c)) & " WHERE " & keyName & "=@" & keyName, lstNames.ToArray)
        End If
    End Sub
End Module
