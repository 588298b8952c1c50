' Exercises the workflow module against the shared SQL Server database. Host configures the
' workflow list control, OneStep builds an in-memory workflow of one step with one completing
' transition, Save pushes a workflow through the workflow dialog as its save button would, Member
' reads designer controls by reflection, and Msg fetches message texts from the module's
' resources. Tests then check the stored rows with direct queries and the message box texts
' gathered by Boxes. The partial SqlServerFixture at the end adds this module's seed rows.
Imports System.Data.SqlClient
Imports System.Reflection
Imports dvWorkflow
Imports JalraVex.MelranexWorkflow

<Collection("db")>
Public Class WorkflowTests
    ''' <summary>
    ''' Asking for SqlServerFixture ties the class to the shared "db" collection's database; the
    ''' argument itself is unused.
    ''' </summary>
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' The Workflow tab's list, set up as 014's frmServer sets it up.
    Private Shared Function Host() As ctlWorkflow
        Dim ctl As New ctlWorkflow With {.ControlUseAt = mainmodule.UseAt.dvServerModule}
        ctl.ConnectionString = SqlServerFixture.ConnectionString
        ctl.UserID = "UR0001"
        ctl.HtmlFileLocation = AppDomain.CurrentDomain.BaseDirectory
        Return ctl
    End Function

    Private Shared Function Member(ByVal o As Object, ByVal name As String) As Object
        ' Designer controls declared WithEvents are properties in Visual Basic, and Friend ones
        ' are non-public, so GetProperty finds them by name; a name with no such property gives
        ' Nothing, and GetValue then throws.
        Return o.GetType().GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    ' Saves a workflow drawn in the designer as its save button does: the workflow dialog is loaded and saved.
    Private Shared Function Save(ByVal wf As Workflow, ByVal name As String) As frmNewWorkFlow
        ' LoadNewWorkflow runs before the name is typed, and cmdSave_Click is called directly with
        ' no sender or arguments; the caller reads the returned form's DialogResult to learn
        ' whether the save was accepted.
        Dim f As New frmNewWorkFlow(frmNewWorkFlow.OpenMode.NewEntry, wf)
        f.LoadNewWorkflow()
        CType(Member(f, "txtWFName"), Control).Text = name
        f.cmdSave_Click(Nothing, Nothing)
        Return f
    End Function

    Private Shared Function OneStep() As Workflow
        Dim wf As New Workflow
        Dim st As New WFSteps With {.STEPNAME = "Review", .STEPINSTRUCTIONS = "Check it", .PARTICIPANTS = "UR0001", .DUEBY = 2, .TRANSTYPE = "N", .ORDERNO = 1}
        ' STEPID must be set before the transition is built, because the transition's initializer
        ' copies st.STEPID.
        st.STEPID = st.GetMaxtStepID
        Dim tr As New WFStepTransitions With {.STEPID = st.STEPID, .ACTIONNAME = "Approve", .COMPLETESWF = True, .TRANSTYPE = "N", .ORDERNO = 1}
        tr.TRANSID = tr.GetMaxTransitionID
        st.STEPTRANSITIONS.Add(tr)
        wf.Steps.Add(st)
        Return wf
    End Function

    Private Shared Function Msg(ByVal tag As String) As String
        ' Reads the text for a tag from the dvWorkflow.messages resources in ctlWorkflow's
        ' assembly, so assertions follow the shipped wording; an unknown tag gives Nothing.
        Return New Resources.ResourceManager("dvWorkflow.messages", GetType(ctlWorkflow).Assembly).GetString(tag)
    End Function

    ' Message boxes are answered throughout: under Mono the Win32 memory trim (OptimizeMemory) fails and, with the
    ' product's show_error on, its logged error is shown too.
    <Fact>
    Public Sub CreatesAWorkflowWithAStepAndATransitionAndListsIt()
        Using New Boxes(DialogResult.OK)
            Dim ctl As ctlWorkflow = Host()
            Assert.Equal(DialogResult.OK, Save(OneStep(), "Invoice approval").DialogResult)
            Dim id As String = CStr(SqlServerFixture.Scalar("SELECT WFID FROM WFMASTER WHERE WFNAME = N'Invoice approval'"))
            ' The id is concatenated into the query text; the join through WFSTEPS limits the
            ' transitions to this workflow's steps.
            Assert.Equal("Review", CStr(SqlServerFixture.Scalar("SELECT STEPNAME FROM WFSTEPS WHERE WFID = '" & id & "'")))
            Assert.Equal("Approve", CStr(SqlServerFixture.Scalar("SELECT T.ACTIONNAME FROM WFSTEPTRANSITIONS T INNER JOIN WFSTEPS S ON S.STEPID = T.STEPID WHERE S.WFID = '" & id & "'")))
            ctl.FillWorkflow()
            Dim list As DataTable = CType(CType(Member(ctl, "gdWorkflow"), DevExpress.XtraGrid.GridControl).DataSource, DataTable)
            Assert.Contains("Invoice approval", list.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("WFNAME"))))
        End Using
    End Sub

    ' A saved workflow opened for editing saves again: its stored steps are not inserted a second time.
    <Fact>
    Public Sub EditsASavedWorkflowWithoutDuplicatingItsSteps()
        Using New Boxes(DialogResult.OK)
            Host()
            Save(OneStep(), "Leave requests")
            Dim id As String = CStr(SqlServerFixture.Scalar("SELECT WFID FROM WFMASTER WHERE WFNAME = N'Leave requests'"))
            Dim f As New frmNewWorkFlow(frmNewWorkFlow.OpenMode.EditEntry, New Workflow(id))
            f.LoadNewWorkflow()
            CType(Member(f, "txtWFName"), Control).Text = "Leave requests 2"
            f.cmdSave_Click(Nothing, Nothing)
            Assert.Equal(DialogResult.OK, f.DialogResult)
            Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM WFSTEPS WHERE WFID = '" & id & "'")))
            Assert.Equal("Leave requests 2", CStr(SqlServerFixture.Scalar("SELECT WFNAME FROM WFMASTER WHERE WFID = '" & id & "'")))
        End Using
    End Sub

    <Fact>
    Public Sub RefusesAWorkflowWithNoStep()
        ' Cancel answers the boxes here; the WFMASTER count taken before saving must be unchanged
        ' after the refusal.
        Using b As New Boxes(DialogResult.Cancel)
            Host()
            Dim before As Integer = CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM WFMASTER"))
            Assert.NotEqual(DialogResult.OK, Save(New Workflow, "Empty").DialogResult)
            Assert.Contains(b.Texts, Function(t) t.Contains(Msg("W23B")))
            Assert.Equal(before, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM WFMASTER")))
        End Using
    End Sub

    <Fact>
    Public Sub RefusesADuplicateName()
        Using b As New Boxes(DialogResult.OK)
            Host()
            Save(OneStep(), "Contracts")
            ' The second name differs only in letter case, so duplicates are matched without
            ' regard to case; the W1 text is formatted with "Workflow" as its argument.
            Assert.NotEqual(DialogResult.OK, Save(OneStep(), "contracts").DialogResult)
            Assert.Contains(String.Format(Msg("W1"), "Workflow"), b.Texts)
            Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM WFMASTER WHERE UPPER(WFNAME) = 'CONTRACTS'")))
        End Using
    End Sub

    ' The designer's page: three steps drawn, the second moved on the canvas, the first deleted: the old second step
    ' starts the workflow and the third follows it.
    <Fact>
    Public Sub DeletingTheFirstStepKeepsTheOrderOfAMovedStep()
        Using New Boxes(DialogResult.Yes)
            Host()
            Dim f As New frmWFDesigner(frmWFDesigner.OpenMode.Insert)
            ' All three steps get the same bounds string; AddStep returns each new step's id, kept
            ' in drawing order.
            Dim ids As String() = {"Draft", "Review", "Sign"}.Select(Function(n) f.AddStep(n, "10,10,80,40")).ToArray()
            f.EditStepGraphics(ids(1))
            f.DeleteStep(ids(0))
            Assert.Equal(ids(1), f.GetInitiateStep())
            ' After the delete, the third step's ORDERNO is 2, directly after the old second step.
            Assert.Equal(2, f.GetStepProp(ids(2)).ORDERNO)
            f.Dispose()
        End Using
    End Sub

    ' A step drawn on the designer's page starts with no automatic transition: its flag is "no action taken" (0).
    <Fact>
    Public Sub AStepDrawnInTheDesignerHasTheNoActionAutomaticTransitionFlag()
        Using New Boxes(DialogResult.Yes)
            Host()
            Dim f As New frmWFDesigner(frmWFDesigner.OpenMode.Insert)
            Dim id As String = f.AddStep("Approve", "10,10,80,40")
            Assert.Equal(JalraVex.AutomaticTransitionFlag.NoActionTaken, f.GetStepProp(id).AUTOTRANSFLG)
            ' The days count starts at zero too, compared as a Short.
            Assert.Equal(0S, f.GetStepProp(id).AUTOTRANSDAYS)
            f.Dispose()
        End Using
    End Sub

    <Fact>
    Public Sub DeletesTheSelectedWorkflowAfterYes()
        Using b As New Boxes(DialogResult.Yes)
            Dim ctl As ctlWorkflow = Host()
            Save(OneStep(), "Old process")
            ctl.FillWorkflow()
            Dim list As DataTable = CType(CType(Member(ctl, "gdWorkflow"), DevExpress.XtraGrid.GridControl).DataSource, DataTable)
            ' The focused row handle is taken as the row's index in the DataTable, which matches
            ' only while the view shows the rows unsorted and unfiltered.
            CType(Member(ctl, "gvWorkflow"), DevExpress.XtraGrid.Views.Grid.GridView).FocusedRowHandle = list.Rows.IndexOf(list.Select("WFNAME = 'Old process'")(0))
            ' btnDelete_Click is private, so it is invoked by reflection; the Yes answer given by
            ' Boxes confirms the delete.
            GetType(ctlWorkflow).GetMethod("btnDelete_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {ctl, EventArgs.Empty})
            Assert.Contains(String.Format(Msg("W26"), "Workflow"), b.Texts)
            Assert.Equal(0, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM WFMASTER WHERE WFNAME = 'Old process'")))
            ' Deleting the workflow must leave no WFSTEPS row whose WFID has no WFMASTER row.
            Assert.Equal(0, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM WFSTEPS WHERE WFID NOT IN (SELECT WFID FROM WFMASTER)")))
        End Using
    End Sub
End Class

' The administrator and the everyone group.
Partial Public NotInheritable Class SqlServerFixture
    Private Sub Seed(ByVal c As SqlConnection)
        ' Seeds the administrator UR0001, the user id the hosts here log in as, and the Everyone
        ' group GR0000.
        Exec(c, "INSERT INTO USERMASTER (USERID,USERNAME) VALUES ('UR0001','admin')")
        Exec(c, "INSERT INTO GROUPMASTER (GROUPID,GROUPNAME) VALUES ('GR0000','Everyone')")
    End Sub
End Class
