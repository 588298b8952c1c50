' Drives the transition dialog with posted input to check that Escape inside the Set flag value
' cell discards only that cell's edit, so the dialog stays open and Save still stores the changed
' action name. The block given to bx.On does the typing, and a deferred block records the dialog's
' result before clicking Save.
Imports dvWorkflow
Imports JalraVex.MelranexWorkflow

' Escape in an open cell of a transition's actions grid.
Partial Public Class WorkflowTests
    ' The transition's editor: the name changed, a click into Set flag's value cell, a status typed, Escape: the dialog
    ' stays open; OK saves the new name and no status.
    <Fact>
    Public Sub EscapeInAnOpenActionCellCancelsThatCellOnly()
        Using bx As New Boxes(DialogResult.OK)
            Host()
            ' kept starts at Abort so that, if the deferred block never runs, the assertion below
            ' fails instead of passing.
            Dim wf As Workflow = OneStep(), tr As WFStepTransitions = wf.Steps(0).STEPTRANSITIONS(0), kept As DialogResult = DialogResult.Abort
            bx.On(Of frmWFStepTransitions)(Sub(f)
                                               Boxes.Find(Of Control)(f, "txtActionName").Text = "Approve all"
                                               Dim g As DevExpress.XtraGrid.GridControl = Boxes.Find(Of Control)(f, "dvTransAction").Controls.OfType(Of DevExpress.XtraGrid.GridControl)().First
                                               Dim d As DataGridView = g.Controls.OfType(Of DataGridView)().First
                                               Dim r As Drawing.Rectangle = d.GetCellDisplayRectangle(d.Columns.Cast(Of DataGridViewColumn).First(Function(k) k.DataPropertyName = "TOVALUE").Index, dvWFTransitionActions.dvWFTransitionActions.ActionType.SetFlag, False)
                                               ' The grid row index is the Set flag action's enum
                                               ' value; each packed point holds y in the high 16
                                               ' bits and x in the low, 5 pixels inside the cell: a
                                               ' cell at X 200, Y 40 gives 45 << 16 Or 205 =
                                               ' 2949325.
                                               Post(d, &H201, 1, (r.Y + 5) << 16 Or (r.X + 5)) : Post(d, &H202, 0, (r.Y + 5) << 16 Or (r.X + 5))
                                               Dim cell As TextBox = CType(CType(g.MainView, DevExpress.XtraGrid.Views.Grid.GridView).ActiveEditor, DevExpress.XtraEditors.TextEdit).MaskBox
                                               cell.SelectedText = "Paid"
                                               Post(cell, &H100, Keys.Escape, 0) : Post(d, &H101, Keys.Escape, 0)
                                               Later(Sub()
                                                         kept = f.DialogResult
                                                         Boxes.Find(Of Button)(f, "cmdSave").PerformClick()
                                                     End Sub)
                                           End Sub)
            Dim res As DialogResult = New frmWFStepTransitions(frmWFStepTransitions.OpenMode.EditEntry, wf.Steps(0), tr, wf).ShowDialog()
            ' None shows that Escape left the dialog open; OK is what ShowDialog returns after the
            ' Save click.
            Assert.Equal({DialogResult.None, DialogResult.OK}, {kept, res})
            ' A TRANSFLAGID of 0 shows that the status typed before Escape was not kept.
            Assert.Equal("Approve all|0", tr.ACTIONNAME & "|" & tr.TRANSFLAGID)
        End Using
    End Sub
End Class
