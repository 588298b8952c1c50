' Opens the profile dialog and the workflow dialogs from the main window and checks their grids
' after one action each. Two tests switch show_error on just around the click under test and off
' again inside the same handler, and read the boxes shown while it was on. NewWorkflow creates a
' workflow through the New dialog and gives the caller a hook between Create and Save.
Imports DevExpress.XtraGrid.Views.Grid
Imports Server_Application

' The grids of the profile dialog and of the Workflow tab as the Server Manager opens them. The product's exception
' boxes are shown (show_error, as it ships) for the job tried.
<Collection("db")>
Public Class ProfileWorkflowGridsTests
    Implements IDisposable

    Public Sub New(fx As SqlServerFixture)
        Connect(fx)
    End Sub

    ''' <summary>
    ''' xUnit calls Dispose after each test, including one that threw while show_error was on, so it
    ''' never carries over to the next test in the collection.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GalbeRio.ModMain.show_error = False
    End Sub

    ' Remove moves the assigned indexes back to the available ones: no exception box, no blank row.
    <Fact>
    Public Sub RemoveMovesTheIndexesBack()
        Dim f As frmServer = Open("frmServer_trvLeft_Node7")
        ' The count starts at -1, so if the handler never ran, the check for zero boxes fails
        ' instead of passing by default.
        Dim before As List(Of String) = Nothing, after As List(Of String) = Nothing, boxes As Integer = -1
        Using b As New Boxes()
            b.On(Of frmAddProfile)(Sub(d)
                                       Dim avail As GridView = View(d, "gdAvailProp")
                                       ' The available names are read before any move, so after
                                       ' Remove they must come back as the same names in the same
                                       ' order.
                                       before = Rows(avail, "PROPERTYNAME")
                                       avail.ClearSelection()
                                       avail.SelectRow(0)
                                       avail.SelectRow(1)
                                       Click(d, "cmdAdd")
                                       ' All assigned rows are selected, so Remove takes back both
                                       ' moved indexes at once.
                                       View(d, "gdAssgProp").SelectAll()
                                       GalbeRio.ModMain.show_error = True
                                       Click(d, "cmdRemove")
                                       after = Rows(avail, "PROPERTYNAME")
                                       ' The box count is read while the dialog is still open,
                                       ' right after Remove.
                                       boxes = b.Texts.Count
                                       GalbeRio.ModMain.show_error = False
                                       d.Close()
                                   End Sub)
            Click(f, "cmdAddProf")
        End Using
        f.Dispose()
        Assert.Equal(0, boxes)
        Assert.Equal(before, after)
    End Sub

    ' A workflow from the Workflow tab's New, its steps typed in one line; Save keeps it though no step has a transition.
    Private Shared Sub NewWorkflow(ByVal f As frmServer, ByVal b As Boxes, ByVal name As String, Optional ByVal inDialog As Action(Of Form) = Nothing)
        ' The handler goes in before btnNew is clicked; Create turns the three comma-separated
        ' steps into grid rows, so inDialog already finds them when it runs.
        b.On(Of dvWorkflow.frmNewWorkFlow)(Sub(d)
                                               Boxes.Find(Of Control)(d, "txtWFName").Text = name
                                               Boxes.Find(Of Control)(d, "txtOneLineSteps").Text = "Check, Sign, File"
                                               Click(d, "btnCreate")
                                               inDialog?.Invoke(d)
                                               Click(d, "cmdSave")
                                           End Sub)
        ' btnNew is searched inside the CtlWFserver control rather than the whole form.
        Click(Boxes.Find(Of Control)(f, "CtlWFserver"), "btnNew")
    End Sub

    ' The selected last step is deleted with no exception box.
    <Fact>
    Public Sub TheSelectedLastStepIsDeleted()
        Dim f As frmServer = Open("frmServer_trvLeft_Node37")
        Dim steps As List(Of String) = Nothing
        Using b As New Boxes(DialogResult.Yes)
            NewWorkflow(f, b, "w" & Guid.NewGuid.ToString("N").Substring(0, 8), Sub(d)
                                                                                  Dim gv As GridView = View(d, "gdSteps")
                                                                                  ' Row handles count from 0, so handle 2 is File, the
                                                                                  ' last of Check, Sign, File.
                                                                                  gv.FocusedRowHandle = 2
                                                                                  GalbeRio.ModMain.show_error = True
                                                                                  Click(d, "btnDelStep")
                                                                                  steps = Rows(gv, "STEPNAME")
                                                                                  GalbeRio.ModMain.show_error = False
                                                                              End Sub)
            Assert.DoesNotContain(b.Texts, Function(t) t.Contains("Exception"))
        End Using
        f.Dispose()
        Assert.Equal({"Check", "Sign"}, steps)
    End Sub

    ' A click on a workflow's row indicator focuses it: Edit opens that workflow.
    <Fact>
    Public Sub EditOpensTheWorkflowWhoseIndicatorIsClicked()
        Dim f As frmServer = Open("frmServer_trvLeft_Node37")
        ' opened starts as Nothing, so the assertion fails if the Edit dialog never appears.
        Dim name As String = "w" & Guid.NewGuid.ToString("N").Substring(0, 8), opened As String = Nothing
        Using b As New Boxes(DialogResult.Yes)
            NewWorkflow(f, b, name & "a")
            NewWorkflow(f, b, name & "b")
            Dim gv As GridView = View(f, "gdWorkflow")
            ' The indicator is clicked on the DataGridView found inside gdWorkflow, at the row
            ' number read from the GridView, which relies on both listing the workflows in the
            ' same order.
            Dim d As DataGridView = Boxes.Find(Of DevExpress.XtraGrid.GridControl)(f, "gdWorkflow").Controls.OfType(Of DataGridView)().First
            Dim row As Integer = Rows(gv, "WFNAME").IndexOf(name & "b")
            ' The other workflow is focused first, so only the indicator click can move focus to
            ' the b workflow.
            gv.FocusedRowHandle = Rows(gv, "WFNAME").IndexOf(name & "a")
            ' Column -1 is the row header that holds the indicator; the point is its centre, e.g.
            ' a header cell at 0,44 sized 41 by 22 gives 20,55.
            Dim r As System.Drawing.Rectangle = d.GetCellDisplayRectangle(-1, row, False)
            Dim m As New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)
            ' The protected mouse handlers are raised by reflection in the order a real click
            ' produces them.
            For Each ev As String In {"OnMouseDown", "OnMouseClick", "OnMouseUp"}
                GetType(Control).GetMethod(ev, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d, {m})
            Next
            b.On(Of dvWorkflow.frmNewWorkFlow)(Sub(w)
                                                   opened = Boxes.Find(Of Control)(w, "txtWFName").Text
                                                   w.Close()
                                               End Sub)
            Click(Boxes.Find(Of Control)(f, "CtlWFserver"), "btnEdit")
        End Using
        f.Dispose()
        Assert.Equal(name & "b", opened)
    End Sub
End Class
