Imports DBOperation
Imports GalbeRio
Imports JalraVex

''' <summary>
''' Applies the archive and delete policies (the Server Manager's archive policies, ARC_POLICY) once a day at
''' ARCHIVETIME: a document of the policy's profiles (APPLIEDTO, or PROFILEID when the policy goes by an index date)
''' whose created or modified date, or date index INDEXID, lies DURATION days, months or years back is moved to the
''' archive folder LOCATION with the index ADDINDEXID set to ADDINDEXVALUE (archive policy), or put in the recycle
''' bin or deleted for good (delete policy, DELETEOPTION).
''' </summary>
Public Class Archive
    Implements IDisposable

    Private objDB As clsSQLDBOperation

    Public Sub ArchiveProcess()
        objDB = New clsSQLDBOperation(connectionString)
        objDB.OpenConnection()
        If Not objDB.blnConOpen Then Exit Sub
        Dim files As DataTable = objDB.cmdDataTable("SELECT FILEID, FOLDERID, PROFID, FILECREATEDDATE, FILEMODIFIEDDATE FROM CONTAINER WHERE FILEDELETEFLAG <> 'Y'")
        For Each policy As DataRow In objDB.storeProcedureDataTable("ARC_GETDATA", New ArrayList From {"INTID", "AID"}, New ArrayList From {DataFillFormat.GridFormat, DBNull.Value}).Rows
            Try
                Dim duration As Integer = CInt(policy("DURATION"))
                Dim cutoff As Date
                Select Case CInt(policy("DURATIONUNIT"))
                    Case DurationUnit.Days : cutoff = Today.AddDays(-duration)
                    Case DurationUnit.Months : cutoff = Today.AddMonths(-duration)
                    Case Else : cutoff = Today.AddYears(-duration)
                End Select
                Dim basis As Integer = CInt(policy("BASEDON"))
                Dim profiles() As String = If(basis = BasedOn.ProfileIndexDate, {policy("PROFILEID").ToString}, policy("APPLIEDTO").ToString.Split(","c))
                Dim indexDates As New Dictionary(Of String, Date)
                If basis = BasedOn.ProfileIndexDate Then
                    For Each p As DataRow In Query(objDB, "SELECT FILEID, PROPERTYVALUE FROM FILEPROPERTIES WHERE PROPERTYID = @ID", "ID", policy("INDEXID")).Rows
                        If IsDate(p("PROPERTYVALUE")) Then indexDates(p("FILEID").ToString) = CDate(p("PROPERTYVALUE"))
                    Next
                End If
                For Each f As DataRow In files.Rows
                    If Not profiles.Contains(f("PROFID").ToString) Then Continue For
                    Dim fileId As String = f("FILEID").ToString
                    Dim baseDate As Object = If(basis = BasedOn.DocCreatedDate, f("FILECREATEDDATE"), If(basis = BasedOn.DocModifiedDate, f("FILEMODIFIEDDATE"),
                        If(indexDates.ContainsKey(fileId), CObj(indexDates(fileId)), DBNull.Value)))
                    If IsDBNull(baseDate) OrElse CDate(baseDate).Date > cutoff Then Continue For
                    If CInt(policy("POLICYTYPE")) = PolicyType.Archive Then
                        If f("FOLDERID").ToString = policy("LOCATION").ToString Then Continue For
                        Exec("UPDATE CONTAINER SET FOLDERID = @LOCATION WHERE FILEID = @FILEID", "LOCATION", policy("LOCATION").ToString, "FILEID", fileId)
                        If policy("ADDINDEXID").ToString <> "" Then
                            Exec("DELETE FROM FILEPROPERTIES WHERE FILEID = @FILEID AND PROPERTYID = @PROPERTYID", "FILEID", fileId, "PROPERTYID", policy("ADDINDEXID").ToString)
                            Exec("INSERT INTO FILEPROPERTIES (FILEID, PROPERTYID, PROPERTYVALUE) VALUES (@FILEID, @PROPERTYID, @VALUE)", "FILEID", fileId,
                                 "PROPERTYID", policy("ADDINDEXID").ToString, "VALUE", policy("ADDINDEXVALUE").ToString)
                        End If
                    ElseIf CInt(policy("DELETEOPTION")) = DeleteOption.DeleteToRecycleBin Then
                        Exec("UPDATE CONTAINER SET FILEDELETEFLAG = 'Y' WHERE FILEID = @FILEID", "FILEID", fileId)
                    Else
                        Exec("DELETE FROM FILEPROPERTIES WHERE FILEID = @FILEID", "FILEID", fileId)
                        Exec("DELETE FROM CONTAINER WHERE FILEID = @FILEID", "FILEID", fileId)
                    End If
                    WriteLogServer("Policy " & policy("POLICYNAME").ToString & ": " & fileId)
                Next
            Catch ex As Exception
                WriteLogServer(ex.ToString)
            End Try
        Next
    End Sub

    ''' <summary>Runs sql with the name/value pairs given as its parameters.</summary>
    Private Sub Exec(ByVal sql As String, ParamArray pairs() As Object)
        Dim names As New ArrayList, values As New ArrayList
        For i As Integer = 0 To pairs.Length - 1 Step 2
            names.Add(pairs(i))
            values.Add(pairs(i + 1))
        Next
        objDB.cmdExecuteNonQuery(sql, names, values)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If objDB IsNot Nothing Then objDB.Dispose()
    End Sub
End Class
