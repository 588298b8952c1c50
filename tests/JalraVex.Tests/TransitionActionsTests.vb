' Checks that taking a transition applies its copy, set-index and rename actions to every document
' of the instance. Two properties, two folders and two files, each with a Holder and a Status
' value, are inserted by SQL. The workflow, its two steps and the transition are saved through the
' business objects. An instance is started on both files and the transition is taken. The test
' then checks each file's name, index value, description and copy in the target folder.
Imports System.Data.SqlClient
Imports JalraVex.MelranexWorkflow

' Taking a transition carries out its document actions on each document of the instance.
<Collection("db")>
Public Class TransitionActionsTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    <Fact>
    Public Sub TakenTransitionCopiesSetsIndexAndRenamesEachDocument()
        Using c As New SqlConnection(SqlServerFixture.ConnectionString)
            c.Open()
            SqlServerFixture.Exec(c, "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME) VALUES ('PR0860','Holder'),('PR0861','Status')")
            SqlServerFixture.Exec(c, "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,FOLDERDELETEFLAG) VALUES ('FD00000860','W1','FD00000000','N'),('FD00000861','W2','FD00000000','N')")
            For Each d As String() In {({"FL00000860", "Smith"}), ({"FL00000861", "Jones"})}
                SqlServerFixture.Exec(c, "INSERT INTO CONTAINER (FILEID,FILENAME,FILEDESC,FOLDERID,PROFID,FILEDELETEFLAG) VALUES (@p0,@p0+'.pdf','claim','FD00000860','PF0001','N')", d(0))
                ' Each file gets its own Holder value and Status Open, so the rename produces a
                ' different name per file.
                SqlServerFixture.Exec(c, "INSERT INTO FILEPROPERTIES (FILEID,PROPERTYID,PROPERTYVALUE) VALUES (@p0,'PR0860',@p1),(@p0,'PR0861','Open')", d(0), d(1))
            Next
        End Using
        Dim wf As New Workflow With {.WFID = "WF00000860", .WFName = "Claim review"}
        wf.SaveWorkflow(SaveMode.Insert, wf)
        ' The steps have no participants; the instance supplies UR0001.
        For Each st As WFSteps In {New WFSteps With {.STEPID = "SI00000860", .STEPNAME = "Review", .ORDERNO = 1}, New WFSteps With {.STEPID = "SI00000861", .STEPNAME = "Payout", .ORDERNO = 2}}
            st.WFID = wf.WFID
            st.SaveSteps(SaveMode.Insert, st)
        Next
        ' three actions: Copy to W2, Set indexes (Status = Settled), Rename to <<Holder>>; the others left empty
        Dim tr As New WFStepTransitions With {.TRANSID = "TI00000860", .STEPID = "SI00000860", .ACTIONNAME = "Approve", .MOVESTOSTEP = "SI00000861",
            .TRANSCOPYLOC = "FD00000861", .TRANSINDEXIDS = "PR0861", .TRANSINDEXVALUES = "Settled", .TransRenameFile = "<<Holder>>"}
        tr.SaveTransitions(SaveMode.Insert, tr)
        Dim inst As New WFInstance With {.WFID = wf.WFID, .DocIDs = "FL00000860,FL00000861", .CurrentStep = "SI00000860", .Participants = "UR0001", .TriggeredBy = "UR0001"}
        Assert.True(inst.InitiateWorkflow())

        Dim act As New WFUserActions With {.ProcessID = inst.ProcessID, .ActionBy = "UR0001", .TransID = tr.TRANSID, .Comments = "paid"}
        Assert.True(act.SaveUserAction(WFAssignType.Byuser, inst.InstanceID, WFCompletion_Cancel_Type.None, "SI00000860", "UR0001", "UR0001"))

        ' The transition moves the instance to the Payout step.
        Assert.Equal("SI00000861", New WFInstance(inst.InstanceID).CurrentStep)
        For Each d As String() In {({"FL00000860", "Smith"}), ({"FL00000861", "Jones"})}
            ' The pattern <<Holder>> is replaced by each file's Holder value, and the .pdf
            ' extension is kept. The first file becomes its Holder value followed by .pdf.
            Assert.Equal(d(1) & ".pdf", SqlServerFixture.Scalar("SELECT FILENAME FROM CONTAINER WHERE FILEID=@p0", d(0)))
            ' The set-index action overwrites Status from Open to Settled on every file.
            Assert.Equal("Settled", SqlServerFixture.Scalar("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID=@p0 AND PROPERTYID='PR0861'", d(0)))
            ' The description is not touched by these actions.
            Assert.Equal("claim", SqlServerFixture.Scalar("SELECT FILEDESC FROM CONTAINER WHERE FILEID=@p0", d(0)))
            ' W2 holds exactly one copy of each file, under its new name.
            Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM CONTAINER WHERE FOLDERID='FD00000861' AND FILENAME=@p0", d(1) & ".pdf")))
        Next
    End Sub
End Class
