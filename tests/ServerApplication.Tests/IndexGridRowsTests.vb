Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports Server_Application

' The watch folder wizard's index rows as values are typed into them, and rows picked with
' Ctrl and Shift in the profile dialog, as the Server Manager opens them.
<Collection("db")>
Public Class IndexGridRowsTests
    Public Sub New(fx As SqlServerFixture)
        Connect(fx)
    End Sub

    ' Watch folder wizard, Add, two indexes ticked, OK, a value typed into each row's Value cell and Enter: the Index
    ' column stays in view (the table is not scrolled past it).
    <Fact>
    Public Sub TheIndexColumnStaysAsValuesAreTyped()
        Dim shown As New List(Of String)
        OnIndexRows({"Subject", "To"}, Sub(gv)
                                           Dim gd As DataGridView = gv.GridControl.Controls.OfType(Of DataGridView)().First
                                           For i As Integer = 0 To gv.RowCount - 1
                                               ClickCell(gv.GridControl, i, "PROPERTYVALUE")
                                               gv.ActiveEditor.Text = "v" & i
                                               Raise(gv.ActiveEditor, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                                           Next
                                           shown.Add("scrolled " & gd.HorizontalScrollingOffset)
                                           shown.AddRange(gd.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.DataPropertyName & "=" & String.Join(",", Rows(gv, c.DataPropertyName))))
                                       End Sub)
        Assert.Equal({"scrolled 0", "PROPERTYNAME=Subject,To", "PROPERTYVALUE=v0,v1"}, shown)
    End Sub

    ' Watch folder wizard, Add, Subject and To ticked, OK, the Index column sorted Z-A, the first row shown (To) picked
    ' and Delete: To is gone, Subject stays.
    <Fact>
    Public Sub DeleteInASortedIndexGridRemovesThePickedRow()
        Dim left As New List(Of String)
        OnIndexRows({"Subject", "To"}, Sub(gv)
                                           gv.Columns("PROPERTYNAME").SortOrder = DevExpress.Data.ColumnSortOrder.Descending
                                           ClickCell(gv.GridControl, 0, "PROPERTYNAME")
                                           left.Add(CStr(gv.GetFocusedRowCellValue("PROPERTYNAME")))
                                           Click(gv.GridControl.FindForm(), "btnDelete")
                                           left.AddRange(Rows(gv, "PROPERTYNAME"))
                                       End Sub)
        Assert.Equal({"To", "Subject"}, left)
    End Sub

    ' Watch folder wizard, Add, the named indexes (Subject is a TEXT index) ticked, OK: the index grid handed to check, then
    ' the wizard closed.
    Private Shared Sub OnIndexRows(ByVal names As String(), ByVal check As Action(Of GridView))
        Dim source As String = Path.Combine(Path.GetTempPath(), "w" & Guid.NewGuid.ToString("N").Substring(0, 8))
        Directory.CreateDirectory(source)
        Dim f As frmServer = Open("frmServer_trvLeft_Node9")
        Using b As New Boxes(Sub(d)
                                 Boxes.Find(Of TextEdit)(d, "txtName").Text = Path.GetFileName(source)
                                 Boxes.Find(Of TextEdit)(d, "txtwatchfolderpath").Text = source
                                 Boxes.Find(Of RadioGroup)(d, "RbtnDestOpt").SelectedIndex = 0
                                 Click(d, "btnNext")
                                 Click(d, "btnAdd")
                                 check(View(d, "grdProperty"))
                                 d.Close()
                             End Sub, DialogResult.Yes)
            b.On(Of frmPropertySelect)(Sub(d)
                                           For Each n As TreeNode In Boxes.Find(Of TreeView)(d, "trvProperty").Nodes.Cast(Of TreeNode).Where(Function(x) names.Contains(x.Text))
                                               n.Checked = True
                                           Next
                                           Click(d, "btnOk")
                                       End Sub)
            Click(f, "cmdNewWatchFolder")
        End Using
        f.Dispose()
    End Sub

    ' A value typed into the Value cell's box, then Enter.
    Private Shared Sub TypeValue(ByVal gv As GridView, ByVal text As String)
        ClickCell(gv.GridControl, 0, "PROPERTYVALUE")
        CType(gv.ActiveEditor, TextEdit).MaskBox.Text = text
        Raise(gv.ActiveEditor, "OnKeyDown", New KeyEventArgs(Keys.Enter))
    End Sub

    ' A new value typed into a TEXT index's cell is listed once in that cell's list when it is opened again.
    <Fact>
    Public Sub ANewTextValueIsListedOnce()
        Dim listed As New List(Of String)
        OnIndexRows({"Subject"}, Sub(gv)
                         TypeValue(gv, "Alpha 9463001")
                         ClickCell(gv.GridControl, 0, "PROPERTYVALUE")
                         Dim t As DataTable = CType(CType(gv.ActiveEditor, LookUpEdit).Properties.DataSource, DataTable)
                         listed.AddRange(t.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("P1"))).Where(Function(v) v.EndsWith("9463001")))
                     End Sub)
        Assert.Equal({"Alpha 9463001"}, listed)
    End Sub

    ' A new value typed into a TEXT index's cell: the cell's box holds that text as its value all along (the list's
    ' value is the text), never a row of the list.
    <Fact>
    Public Sub ANewTextValueIsTheBoxsValue()
        Dim values As New List(Of String)
        OnIndexRows({"Subject"}, Sub(gv)
                         ClickCell(gv.GridControl, 0, "PROPERTYVALUE")
                         Dim ed As LookUpEdit = CType(gv.ActiveEditor, LookUpEdit)
                         AddHandler ed.EditValueChanged, Sub(s, e) values.Add(If(ed.EditValue Is Nothing, "", ed.EditValue.GetType().Name & ":" & ed.EditValue.ToString))
                         ed.MaskBox.Text = "Beta 9463001"
                         Raise(ed, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                         values.Add("cell:" & CStr(gv.GetRowCellValue(0, "PROPERTYVALUE")))
                     End Sub)
        Assert.All(values.Take(values.Count - 1), Sub(v) Assert.Equal("String:Beta 9463001", v))
        Assert.Equal("cell:Beta 9463001", values.Last)
    End Sub

    ' The index values dialog on every index: a new value with an apostrophe typed into Subject's cell (a TEXT index) is
    ' listed once in that cell's list when it is opened again.
    <Fact>
    Public Sub ANewTextValueWithAnApostropheIsListedOnceInTheIndexValuesDialog()
        Dim listed As New List(Of String)
        Using b As New Boxes()
            Dim d As New frmInsertProperties_ADV("")
            d.Show()
            Application.DoEvents()
            Dim gv As GridView = View(d, "gdProperty")
            Dim row As Integer = Rows(gv, "PROPERTYNAME").IndexOf("Subject")
            ClickCell(gv.GridControl, row, "PROPERTYVALUE")
            CType(gv.ActiveEditor, TextEdit).MaskBox.Text = "O'Hara 9463001"
            Raise(gv.ActiveEditor, "OnKeyDown", New KeyEventArgs(Keys.Enter))
            ClickCell(gv.GridControl, row, "PROPERTYVALUE")
            Dim t As DataTable = CType(CType(gv.ActiveEditor, LookUpEdit).Properties.DataSource, DataTable)
            listed.AddRange(t.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("P1"))).Where(Function(v) v.EndsWith("9463001")))
            d.Dispose()
        End Using
        Assert.Equal({"O'Hara 9463001"}, listed)
    End Sub

    ' A press on a row with Ctrl or Shift held, as the system sends it (MK_CONTROL 8, MK_SHIFT 4 with the button's message).
    Private Shared Sub Press(ByVal gd As DevExpress.XtraGrid.GridControl, ByVal row As Integer, ByVal keys As Integer)
        Dim d As DataGridView = gd.Controls.OfType(Of DataGridView)().First
        Dim r As System.Drawing.Rectangle = d.GetCellDisplayRectangle(d.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.Visible).Index, row, False)
        For Each msg As Integer In {&H201, &H202}
            d.GetType().GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d, {Message.Create(d.Handle, msg, New IntPtr(keys Or If(msg = &H201, 1, 0)), New IntPtr((r.Y + r.Height \ 2) << 16 Or (r.X + r.Width \ 2)))})
        Next
        Application.DoEvents()
    End Sub

    ' Profile dialog: a click on an available index and a Ctrl-click on another, Add: both are assigned; a click on the
    ' first assigned and a Shift-click on the second, Remove: both go back.
    <Fact>
    Public Sub CtrlAndShiftClicksSelectTwoIndexes()
        Dim f As frmServer = Open("frmServer_trvLeft_Node7")
        Dim before As List(Of String) = Nothing, assigned As List(Of String) = Nothing, after As List(Of String) = Nothing, picked As New List(Of String)
        Using b As New Boxes()
            b.On(Of frmAddProfile)(Sub(d)
                                       Dim avail As GridView = View(d, "gdAvailProp"), assg As GridView = View(d, "gdAssgProp")
                                       before = Rows(avail, "PROPERTYNAME")
                                       picked.AddRange({before(0), before(2)})
                                       ClickCell(avail.GridControl, 0, "PROPERTYNAME")
                                       Press(avail.GridControl, 2, 8)
                                       Click(d, "cmdAdd")
                                       assigned = Rows(assg, "PROPERTY NAME")
                                       ClickCell(assg.GridControl, 0, "PROPERTY NAME")
                                       Press(assg.GridControl, 1, 4)
                                       Click(d, "cmdRemove")
                                       after = Rows(avail, "PROPERTYNAME")
                                       d.Close()
                                   End Sub)
            Click(f, "cmdAddProf")
        End Using
        f.Dispose()
        Assert.Equal(picked, assigned)
        Assert.Equal(before, after)
    End Sub
End Class
