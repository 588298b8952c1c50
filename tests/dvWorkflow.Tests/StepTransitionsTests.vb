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
End Class
