Imports dvWorkflow
Imports JalraVex.MelranexWorkflow

Partial Public Class WorkflowTests
    ' A step opened for editing lists its transitions in four columns that share the grid's width, not the few
    ' pixels each that all the transition's fields got before the others were hidden.
    <Fact>
    Public Sub StepTransitionsGridColumnsShareItsWidth()
        Using New Boxes(DialogResult.OK)
            Host()
            Dim wf As Workflow = OneStep()
            Dim f As New frmNewWFStep(frmNewWFStep.OpenMode.EditEntry, wf.Steps(0), wf)
            f.Show()
            Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(Member(f, "gvTransition"), DevExpress.XtraGrid.Views.Grid.GridView)
            Dim widths As Integer() = {"ACTIONNAME", "NEXTSTEP", "TRANSOCCURSWHEN", "REQPASSWORD"}.Select(Function(n) gv.Columns(n).Width).ToArray()
            f.Dispose()
            Assert.All(widths, Sub(w) Assert.True(w > 60, w.ToString))
        End Using
    End Sub

    ' A step whose automatic transition tests a text index with "contains", switched to a date index: the date
    ' conditions start at "=", not at a condition that list does not have.
    <Fact>
    Public Sub AStepSwitchedToADateIndexStartsAtTheFirstDateCondition()
        SqlServerFixture.Scalar("DELETE FROM PROPERTIES WHERE PROPERTYID IN ('PP0961','PP0962'); INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PP0961','Customer','Text'),('PP0962','Due date','Date')")
        Using New Boxes(DialogResult.OK)
            Host()
            Dim wf As Workflow = OneStep()
            wf.Steps(0).ENABLEAUTOTRANSITION = True
            wf.Steps(0).AUTOTRANSINDEXES = "PP0961"
            wf.Steps(0).AUTOTRANSINDEXCONDITION = JalraVex.AutomaticTransitionCondition.Contains
            Dim f As New frmNewWFStep(frmNewWFStep.OpenMode.EditEntry, wf.Steps(0), wf)
            f.Show()
            CType(Member(f, "lkpIndex"), DevExpress.XtraEditors.LookUpEdit).EditValue = "PP0962"
            Dim condition As Object = CType(Member(f, "cmbCondition"), DevExpress.XtraEditors.LookUpEdit).EditValue
            f.Dispose()
            Assert.Equal(JalraVex.AutomaticTransitionCondition.EqualTo, CType(CInt(condition), JalraVex.AutomaticTransitionCondition))
        End Using
    End Sub

    ' A step whose participants are picked as it is entered may keep none while a user's transition leads to it; once
    ' the step before moves there automatically through that transition, its save asks for participants (W47).
    <Fact>
    Public Sub AStepEnteredAutomaticallyNeedsParticipants()
        Using b As New Boxes(DialogResult.OK)
            Host()
            Dim wf As Workflow = OneStep()
            Dim st As New WFSteps With {.STEPID = "SI009902", .STEPNAME = "Sign", .STEPINSTRUCTIONS = "Sign it", .PARTICIPANTS = "", .ALLOWEDITPARTICIPANTS = True, .DUEBY = 2, .TRANSTYPE = "N", .ORDERNO = 2}
            wf.Steps.Add(st)
            wf.Steps(0).STEPTRANSITIONS(0).MOVESTOSTEP = st.STEPID
            wf.Steps(0).AUTOTRANSTO = wf.Steps(0).STEPTRANSITIONS(0).TRANSID
            Dim results As New List(Of DialogResult)
            For Each auto As Boolean In {False, True}
                wf.Steps(0).ENABLEAUTOTRANSITION = auto
                Dim f As New frmNewWFStep(frmNewWFStep.OpenMode.EditEntry, st, wf)
                f.Show()
                CType(Member(f, "cmdSave"), DevExpress.XtraEditors.SimpleButton).PerformClick()
                results.Add(f.DialogResult)
                f.Dispose()
            Next
            Assert.Equal({DialogResult.OK, DialogResult.None}, results.ToArray())
            Assert.Equal({Msg("W47")}, b.Texts)
        End Using
    End Sub
End Class
