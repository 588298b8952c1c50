' Checks that a transition which completes its workflow and names STARTNEXTWF opens an instance of
' the named workflow. The documents come straight from SQL and the workflow parts through the
' business objects: two workflows, three steps and the one transition. An instance of the first
' workflow is started on two documents and its transition is taken. The test then looks up the
' open instance of the second workflow in WFINSTANCEMASTER and checks what it carried over.
Imports System.Data.SqlClient
Imports JalraVex.MelranexWorkflow

' A transition that completes its workflow starts the next workflow (STARTNEXTWF) on the instance's documents.
<Collection("db")>
Public Class NextWorkflowTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    <Fact>
    Public Sub CompletingTransitionStartsNextWorkflowOnTheDocuments()
        Using c As New SqlConnection(SqlServerFixture.ConnectionString)
            c.Open()
            SqlServerFixture.Exec(c, "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,FOLDERDELETEFLAG) VALUES ('FD00000970','W1','FD00000000','N')")
            For Each id As String In {"FL00000970", "FL00000971"}
                ' @p0 serves twice, so each file is named after its id plus ".pdf".
                SqlServerFixture.Exec(c, "INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,PROFID,FILEDELETEFLAG) VALUES (@p0,@p0+'.pdf','FD00000970','PF0001','N')", id)
            Next
        End Using
        For Each w As String() In {({"WF00000970", "Claim intake"}), ({"WF00000971", "Claim payout"})}
            Dim wf As New Workflow With {.WFID = w(0), .WFName = w(1)}
            wf.SaveWorkflow(SaveMode.Insert, wf)
        Next
        ' A has one step; B's first step (by order) is SI00000972
        For Each s As Object() In {({"SI00000970", "WF00000970", "Check", 1}), ({"SI00000971", "WF00000971", "Pay", 2}), ({"SI00000972", "WF00000971", "Approve", 1})}
            ' Pay (order 2) is saved before Approve (order 1). The expected SI00000972 therefore
            ' shows that the next instance starts at the lowest ORDERNO, not at the first step
            ' saved.
            Dim st As New WFSteps With {.STEPID = CStr(s(0)), .WFID = CStr(s(1)), .STEPNAME = CStr(s(2)), .ORDERNO = CInt(s(3)), .PARTICIPANTS = "UR0001"}
            st.SaveSteps(SaveMode.Insert, st)
        Next
        ' stored as both designers store it: completes the workflow, STARTNEXTWF the next workflow's id
        Dim tr As New WFStepTransitions With {.TRANSID = "TI00000970", .STEPID = "SI00000970", .ACTIONNAME = "Accept", .COMPLETESWF = True, .STARTNEXTWF = "WF00000971"}
        tr.SaveTransitions(SaveMode.Insert, tr)
        Dim inst As New WFInstance With {.WFID = "WF00000970", .DocIDs = "FL00000970,FL00000971", .CurrentStep = "SI00000970", .Participants = "UR0001", .TriggeredBy = "UR0001"}
        Assert.True(inst.InitiateWorkflow())

        Dim act As New WFUserActions With {.ProcessID = inst.ProcessID, .ActionBy = "UR0001", .TransID = tr.TRANSID}
        Assert.True(act.SaveUserAction(WFAssignType.Byuser, inst.InstanceID, WFCompletion_Cancel_Type.None, "SI00000970", "UR0001", ""))

        Assert.True(New WFInstance(inst.InstanceID).Completed)
        ' COMPLETED=0 and CANCELLED=0 pick the instance still open on the second workflow.
        Dim nextID As Object = SqlServerFixture.Scalar("SELECT INSTANCEID FROM WFINSTANCEMASTER WHERE WFID='WF00000971' AND COMPLETED=0 AND CANCELLED=0")
        Assert.NotNull(nextID)
        Dim nextInst As New WFInstance(CInt(nextID))
        ' The next instance takes both documents, in the same comma-separated order.
        Assert.Equal("FL00000970,FL00000971", nextInst.DocIDs)
        Assert.Equal("SI00000972", nextInst.CurrentStep)
        ' It is marked as started back to back, and it has the same participants.
        Assert.Equal(WFTriggerType.BackToBack, nextInst.TriggerType)
        Assert.Equal("UR0001", nextInst.Participants)
    End Sub
End Class
