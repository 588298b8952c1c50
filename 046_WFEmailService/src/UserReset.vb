Imports DBOperation
Imports GalbeRio

''' <summary>
''' Clears the logged-in state of users (USERMASTER, EXTERNALUSER) whose computer, as their last login recorded it
''' (CONNECTEDUSERS), no longer has a session on the database, as the Server Manager's disconnect of a user does, so
''' that a client that ended without logging out does not keep its user shown as connected.
''' </summary>
Public Class UserReset
    Implements IDisposable

    Private objDB As clsSQLDBOperation

    Public Sub UserResestStatus()
        objDB = New clsSQLDBOperation(connectionString)
        objDB.OpenConnection()
        If Not objDB.blnConOpen Then Exit Sub
        Dim hosts As New List(Of String)
        For Each dr As DataRow In objDB.cmdDataTable("SELECT DISTINCT HOSTNAME FROM SYS.SYSPROCESSES WHERE DBID = DB_ID()").Rows
            hosts.Add(dr("HOSTNAME").ToString.Trim.ToUpper(Cl_En))
        Next
        For Each dr As DataRow In objDB.storeProcedureDataTable("CONNECTEDUSERS", New ArrayList, New ArrayList).Rows
            If hosts.Contains(dr("COMPUTERNAME").ToString.Trim.ToUpper(Cl_En)) Then Continue For
            Dim userId As String = dr("USERID").ToString
            objDB.cmdExecuteNonQuery(If(userId.StartsWith("EU"), "UPDATE EXTERNALUSER", "UPDATE USERMASTER") & " SET LOGIN = 0 WHERE USERID = @USERID",
                                     New ArrayList From {"USERID"}, New ArrayList From {userId})
            WriteLogServer("User " & dr("USERNAME").ToString & " on " & dr("COMPUTERNAME").ToString & " has no session: logged out")
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If objDB IsNot Nothing Then objDB.Dispose()
    End Sub
End Class
