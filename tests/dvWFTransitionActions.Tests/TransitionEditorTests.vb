Imports System.Reflection
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports dvWFTransitionActions
Imports AT = dvWFTransitionActions.dvWFTransitionActions.ActionType

' The transition editor's actions grid (018's frmWFStepTransitions holds it at 608x190), used with the
' mouse and the keys as a user does.
<Collection("db")>
Public Class TransitionEditorTests
    Public Sub New(fx As SqlServerFixture)
        SqlServerFixture.Scalar("IF NOT EXISTS (SELECT 1 FROM FLAGMASTER WHERE FLAGID=1011) INSERT INTO FLAGMASTER (FLAGID,FLGNAME,FLAGIMAGEID) VALUES (1011,'Paid',2)")
    End Sub

    Private Shared Function Host(ByRef f As Form) As dvWFTransitionActions
        Dim ctl As New dvWFTransitionActions With {.ControlUseAt = UseAt.Server, .Size = New System.Drawing.Size(608, 190)}
        f = New Form With {.ClientSize = New System.Drawing.Size(640, 240)}
        f.Controls.Add(ctl)
        ctl.ConnectionString = SqlServerFixture.ConnectionString
        ctl.UserID = "UR0001"
        ctl.PopulateControl()
        f.Show()
        Application.DoEvents()
        Return ctl
    End Function

    Private Shared Function Table(ctl As dvWFTransitionActions) As DataGridView
        Return ctl.Controls.OfType(Of DevExpress.XtraGrid.GridControl)().First.Controls.OfType(Of DataGridView)().First
    End Function

    ' A click on an action's Value cell, as the table gets it (its row handle is the action's number).
    Private Shared Function ClickValue(ctl As dvWFTransitionActions, a As AT) As BaseEdit
        Dim d As DataGridView = Table(ctl)
        Dim r As System.Drawing.Rectangle = d.GetCellDisplayRectangle(d.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.DataPropertyName = "TOVALUE").Index, a, True)
        Dim m As New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)
        For Each ev As String In {"OnMouseDown", "OnMouseClick", "OnMouseUp"}
            GetType(Control).GetMethod(ev, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(d, {m})
        Next
        Application.DoEvents()
        Return CType(ctl.Controls.OfType(Of DevExpress.XtraGrid.GridControl)().First.MainView, GridView).ActiveEditor
    End Function

    ' Set flag: the status picked in the cell's box by its name, then Enter, is held as its id (OK saves it as TRANSFLAGID).
    <Fact>
    Public Sub AFlagPickedInItsBoxIsHeldAsItsId()
        Dim f As Form = Nothing
        Dim ctl = Host(f)
        Dim ed As TextEdit = CType(ClickValue(ctl, AT.SetFlag), TextEdit)
        ed.MaskBox.Text = "Paid"
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ed, {New KeyEventArgs(Keys.Enter)})
        Dim v As String = ctl.GetItemDetails(AT.SetFlag).Item("TOVALUE").ToString
        f.Dispose()
        Assert.Equal("1011", v)
    End Sub

    ' Convert to PDF: a click ticks the box (no text box to type "True" into).
    <Fact>
    Public Sub ConvertToPdfIsTickedByAClick()
        Dim f As Form = Nothing
        Dim ctl = Host(f)
        ClickValue(ctl, AT.ConvertToPdf)
        Dim v As Object = ctl.GetItemDetails(AT.ConvertToPdf).Item("TOVALUE"), typing As Boolean = Table(ctl).IsCurrentCellInEditMode
        f.Dispose()
        Assert.Equal(True, v)
        Assert.False(typing)
    End Sub

    ' Move to: the open cell's buttons ("..." and clear) show beside its value, left of the vertical scroll bar, unscrolled.
    <Fact>
    Public Sub MoveToButtonsShowBesideItsValue()
        Dim f As Form = Nothing
        Dim ctl = Host(f)
        Dim ed As BaseEdit = ClickValue(ctl, AT.MoveFile)
        Dim d As DataGridView = Table(ctl)
        Dim bar As VScrollBar = d.Controls.OfType(Of VScrollBar)().First
        Dim right As Integer = ed.Right, barLeft As Integer = If(bar.Visible, bar.Left, d.ClientSize.Width), scrolled As Integer = d.HorizontalScrollingOffset
        f.Dispose()
        Assert.True(right <= barLeft, right & " > " & barLeft)
        Assert.Equal(0, scrolled)
    End Sub
End Class
