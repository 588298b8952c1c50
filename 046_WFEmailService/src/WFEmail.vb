Imports DBOperation
Imports DVSendEmail
Imports GalbeRio
Imports JalraVex

''' <summary>
''' The automatic actions of running workflows (the step settings of the workflow designer), checked every minute on
''' the current step of each instance that is neither completed nor cancelled:
''' the reminder (ENABLENOTIFICATION) mailed REMINDBEFORE hours or days (REMINDUNIT) before the due date to REMINDERTO,
''' or else the step's participants, once (REMINDERSENT); the overdue notice (ENABLEOVERDUENOTIFICATION) mailed
''' OVERDUEACTIONDAYS after the due date to OVERDUENOTIFYTO, once (OVERDUESENT); and the automatic transition
''' (ENABLEAUTOTRANSITION, when no action was taken, AUTOTRANSFLG 0) AUTOTRANSDAYS after the step was assigned: the
''' transition AUTOTRANSTO is taken (AUTOTRANSMODE 0) or the workflow is cancelled (1), through WF_AUTOTRANSITION;
''' by index match (AUTOTRANSFLG 1) as soon as a document of the instance (DOCIDS) has the index AUTOTRANSINDEXES
''' meeting AUTOTRANSINDEXCONDITION with AUTOTRANSINDEXVAL, else through AUTOTRANSELSE when the step names one;
''' by signature (2) once a document of the instance is signed (SIGNATURE_LOG) after the step was assigned.
''' Recipients are user and group ids (mailed at their users' addresses) or addresses.
''' </summary>
Public Class WFEmail
    Implements IDisposable

    Private objDB As clsSQLDBOperation

    Public Sub tmrAutoWFAction_TimerCallBack()
        objDB = New clsSQLDBOperation(connectionString)
        objDB.OpenConnection()
        If Not objDB.blnConOpen Then Exit Sub
        Dim dt As DataTable = objDB.cmdDataTable("SELECT M.INSTANCEID, M.WFNAME_LOG, M.DOCIDS, D.PROCESSID, D.ASSIGNEDDATE, D.DUEDATE, D.REMINDERSENT, D.OVERDUESENT, S.* " &
            "FROM WFINSTANCEMASTER M INNER JOIN WFINSTANCEDETAILS D ON D.PROCESSID = M.PROCESSID INNER JOIN WFSTEPS S ON S.STEPID = D.STEPID " &
            "WHERE M.COMPLETED = 0 AND M.CANCELLED = 0")
        For Each dr As DataRow In dt.Rows
            Try
                Dim due As Date? = If(IsDBNull(dr("DUEDATE")), Nothing, CType(CDate(dr("DUEDATE")), Date?))
                If CBool(dr("ENABLENOTIFICATION")) AndAlso Not CBool(dr("REMINDERSENT")) AndAlso due.HasValue Then
                    Dim remindAt As Date = If(CInt(dr("REMINDUNIT")) = WFRemindUnit.Hours, due.Value.AddHours(-CInt(dr("REMINDBEFORE"))), due.Value.AddDays(-CInt(dr("REMINDBEFORE"))))
                    If Now >= remindAt Then
                        Dim recipients As String = If(dr("REMINDERTO").ToString <> "", dr("REMINDERTO").ToString, dr("PARTICIPANTS").ToString)
                        If Send(recipients, dr("REMINDERSUBJECT").ToString, dr("REMINDERMESSAGE").ToString, dr) Then SetFlag("REMINDERSENT", dr("PROCESSID"))
                    End If
                End If
                If CBool(dr("ENABLEOVERDUENOTIFICATION")) AndAlso Not CBool(dr("OVERDUESENT")) AndAlso due.HasValue AndAlso Now >= due.Value.AddDays(CInt(dr("OVERDUEACTIONDAYS"))) Then
                    If Send(dr("OVERDUENOTIFYTO").ToString, dr("OVERDUESUBJECT").ToString, dr("OVERDUEMESSAGE").ToString, dr) Then SetFlag("OVERDUESENT", dr("PROCESSID"))
                End If
                If CBool(dr("ENABLEAUTOTRANSITION")) AndAlso CInt(dr("AUTOTRANSFLG")) = AutomaticTransitionFlag.NoActionTaken AndAlso Not IsDBNull(dr("ASSIGNEDDATE")) _
                    AndAlso Now >= CDate(dr("ASSIGNEDDATE")).AddDays(CInt(dr("AUTOTRANSDAYS"))) Then
                    AutoTransition(dr("PROCESSID"), dr("AUTOTRANSMODE"), dr("AUTOTRANSTO").ToString)
                ElseIf CBool(dr("ENABLEAUTOTRANSITION")) AndAlso CInt(dr("AUTOTRANSFLG")) = AutomaticTransitionFlag.MatchIndexCriteria Then
                    If IndexMatches(dr) Then
                        AutoTransition(dr("PROCESSID"), dr("AUTOTRANSMODE"), dr("AUTOTRANSTO").ToString)
                    ElseIf dr("AUTOTRANSELSE").ToString <> "" Then
                        AutoTransition(dr("PROCESSID"), AutomaticTransitionMode.NextTransition, dr("AUTOTRANSELSE").ToString)
                    End If
                ElseIf CBool(dr("ENABLEAUTOTRANSITION")) AndAlso CInt(dr("AUTOTRANSFLG")) = AutomaticTransitionFlag.Digitalsigned AndAlso Not IsDBNull(dr("ASSIGNEDDATE")) Then
                    For Each id As String In Documents(dr)
                        If CInt(Query(objDB, "SELECT COUNT(*) FROM SIGNATURE_LOG WHERE FILEID = @ID AND SIGN_TIME >= @SINCE", "ID", id, "SINCE", dr("ASSIGNEDDATE")).Rows(0)(0)) > 0 Then
                            AutoTransition(dr("PROCESSID"), dr("AUTOTRANSMODE"), dr("AUTOTRANSTO").ToString)
                            Exit For
                        End If
                    Next
                End If
            Catch ex As Exception
                WriteLogServer(ex.ToString)
            End Try
        Next
    End Sub

    ''' <summary>Mails the workflow's notice to the recipients' addresses; True when the server took it.</summary>
    Private Function Send(ByVal recipients As String, ByVal subject As String, ByVal message As String, ByVal dr As DataRow) As Boolean
        Dim addresses As New List(Of String)
        For Each id As String In recipients.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries)
            id = id.Trim
            If id.Contains("@") Then
                addresses.Add(id)
            Else
                Using cmd As New SqlClient.SqlCommand("SELECT EMAIL FROM USERMASTER WHERE USERID = @ID UNION SELECT U.EMAIL FROM USERMASTER U INNER JOIN USERGROUP G ON G.USERID = U.USERID WHERE G.GROUPID = @ID", objDB.sqlcon)
                    cmd.Parameters.AddWithValue("@ID", id)
                    Using rd As SqlClient.SqlDataReader = cmd.ExecuteReader()
                        While rd.Read()
                            If Not rd.IsDBNull(0) AndAlso rd.GetString(0) <> "" Then addresses.Add(rd.GetString(0))
                        End While
                    End Using
                End Using
            End If
        Next
        If addresses.Count = 0 Then Return False
        If subject = "" Then subject = dr("WFNAME_LOG").ToString & " - " & dr("STEPNAME").ToString
        Dim status As String = clsSendEmail.SendEmail(String.Join(",", addresses.Distinct), "", "", SMTPSettings.SenderEmail, subject, message, Nothing,
            SMTPSettings.SMTPHost, SMTPSettings.PortNo, SMTPSettings.UserName, SMTPSettings.Pwd, SMTPSettings.EnabledSSL, SMTPSettings.SenderName)
        If status <> "" Then WriteLogServer(status)
        Return status = ""
    End Function

    Private Sub AutoTransition(ByVal processId As Object, ByVal mode As Object, ByVal transId As String)
        objDB.storeProcedureNonQuery("WF_AUTOTRANSITION", New ArrayList From {"PROCESSID", "MODE", "TRANSID"}, New ArrayList From {processId, mode, transId})
    End Sub

    Private Shared Function Documents(ByVal dr As DataRow) As IEnumerable(Of String)
        Return dr("DOCIDS").ToString.Split(New Char() {","c}, StringSplitOptions.RemoveEmptyEntries).Select(Function(d) d.Trim)
    End Function

    ''' <summary>True when a document of the instance has the step's index meeting its condition.</summary>
    Private Function IndexMatches(ByVal dr As DataRow) As Boolean
        Dim wanted As String = dr("AUTOTRANSINDEXVAL").ToString.Trim
        For Each id As String In Documents(dr)
            Dim sql As String = If(id.StartsWith("FD"), "SELECT PROPERTYVALUE FROM FOLDERPROPERTIES WHERE FOLDERID = @ID AND PROPERTYID = @PROP",
                                   "SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID = @ID AND PROPERTYID = @PROP")
            For Each v As DataRow In Query(objDB, sql, "ID", id, "PROP", dr("AUTOTRANSINDEXES").ToString).Rows
                Dim value As String = v(0).ToString.Trim
                Dim n1, n2 As Double, d1, d2 As Date, c As Integer
                If Double.TryParse(value, n1) AndAlso Double.TryParse(wanted, n2) Then
                    c = n1.CompareTo(n2)
                ElseIf Date.TryParse(value, d1) AndAlso Date.TryParse(wanted, d2) Then
                    c = d1.CompareTo(d2)
                Else
                    c = String.Compare(value, wanted, StringComparison.OrdinalIgnoreCase)
                End If
                Select Case CInt(dr("AUTOTRANSINDEXCONDITION"))
                    Case AutomaticTransitionCondition.EqualTo : If c = 0 Then Return True
                    Case AutomaticTransitionCondition.GreaterThan : If c > 0 Then Return True
                    Case AutomaticTransitionCondition.LessThan : If c < 0 Then Return True
                    Case AutomaticTransitionCondition.GreaterThanEqualTo : If c >= 0 Then Return True
                    Case AutomaticTransitionCondition.LessThanEqualTo : If c <= 0 Then Return True
                    Case AutomaticTransitionCondition.Contains : If value.IndexOf(wanted, StringComparison.OrdinalIgnoreCase) >= 0 Then Return True
                    Case AutomaticTransitionCondition.NotEqualTo : If c <> 0 Then Return True
                End Select
            Next
        Next
        Return False
    End Function

    Private Sub SetFlag(ByVal column As String, ByVal processId As Object)
        objDB.cmdExecuteNonQuery("UPDATE WFINSTANCEDETAILS SET " & column & " = 1 WHERE PROCESSID = @PROCESSID", New ArrayList From {"PROCESSID"}, New ArrayList From {processId})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If objDB IsNot Nothing Then objDB.Dispose()
    End Sub
End Class
