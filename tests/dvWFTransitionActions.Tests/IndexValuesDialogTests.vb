Imports System.Reflection
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports dvWFTransitionActions

' A transition's Set index values dialog (frmSetIndex), opened on the property list as the actions grid's "..." opens it,
' with values typed into its Value cells as a user types them.
<Collection("db")>
Public Class IndexValuesDialogTests
    Public Sub New(fx As SqlServerFixture)
        SqlServerFixture.Scalar("IF NOT EXISTS (SELECT 1 FROM PROPERTIES WHERE PROPERTYID='PR9463001') INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PR9463001','Amount 9463001','NUMERIC')")
        SqlServerFixture.Scalar("IF NOT EXISTS (SELECT 1 FROM PROPERTIES WHERE PROPERTYID='PR9463002') INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PR9463002','Client 9463002','TEXT')")
    End Sub

    ' The dialog on the two properties, shown; the actions grid's connection first, as the transition editor sets it.
    Private Shared Function Open() As frmSetIndex
        Dim ctl As New dvWFTransitionActions With {.ControlUseAt = UseAt.Server}
        ctl.ConnectionString = SqlServerFixture.ConnectionString
        Dim t As New DataTable
        For Each c As String In {"PROPERTYID", "PROPERTYNAME", "DATATYPE", "PROPERTYVALUE", "DTPROPERTYVALUE", "DYNAMIC_TAGS"}
            t.Columns.Add(c, GetType(String))
        Next
        t.Columns.Add("FLG", GetType(Boolean)).SetOrdinal(0)
        t.Rows.Add(False, "PR9463001", "Amount 9463001", "NUMERIC", "", "", "")
        t.Rows.Add(False, "PR9463002", "Client 9463002", "TEXT", "", "", "")
        Dim f As New frmSetIndex(t)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ' A click in the middle of a row's Value cell, then the text typed into its box and Enter.
    Private Shared Function TypeInto(ByVal f As frmSetIndex, ByVal row As Integer, ByVal text As String) As GridView
        Dim gd As DevExpress.XtraGrid.GridControl = CType(f.Controls.Find("gdIndex", True)(0), DevExpress.XtraGrid.GridControl)
        Dim gv As GridView = CType(gd.MainView, GridView)
        ClickValue(gd, row)
        CType(gv.ActiveEditor, TextEdit).MaskBox.Text = text
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(gv.ActiveEditor, {New KeyEventArgs(Keys.Enter)})
        Application.DoEvents()
        Return gv
    End Function

    Private Shared Sub ClickValue(ByVal gd As DevExpress.XtraGrid.GridControl, ByVal row As Integer)
        Dim d As DataGridView = gd.Controls.OfType(Of DataGridView)().First
        Dim r As System.Drawing.Rectangle = d.GetCellDisplayRectangle(d.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.DataPropertyName = "DTPROPERTYVALUE").Index, row, False)
        Dim m As New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)
        For Each ev As String In {"OnMouseDown", "OnMouseClick", "OnMouseUp"}
            GetType(Control).GetMethod(ev, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(d, {m})
        Next
        Application.DoEvents()
    End Sub

    ' A NUMERIC index: text that is no number gets one error message.
    <Fact>
    Public Sub TextThatIsNoNumberIsRefusedWithOneMessage()
        Dim texts As List(Of String)
        Using b As New Boxes()
            Dim f As frmSetIndex = Open()
            TypeInto(f, 0, "abc")
            texts = b.Texts.ToList
            f.Dispose()
        End Using
        Assert.Equal(1, texts.Count)
    End Sub

    ' A TEXT index: a value typed in (one with an apostrophe too) is listed once in the cell's list.
    <Fact>
    Public Sub ATypedValueIsListedOnce()
        Dim listed As New List(Of String)
        Using b As New Boxes()
            Dim f As frmSetIndex = Open()
            Dim gv As GridView = TypeInto(f, 1, "O'Neil 9463002")
            ClickValue(gv.GridControl, 1)
            Dim t As DataTable = CType(CType(gv.ActiveEditor, LookUpEdit).Properties.DataSource, DataTable)
            listed.AddRange(t.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("P1"))).Where(Function(v) v <> ""))
            f.Dispose()
        End Using
        Assert.Equal({"O'Neil 9463002"}, listed)
    End Sub
End Class
