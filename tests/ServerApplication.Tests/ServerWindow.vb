Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports Server_Application

' What the editor tests share: the main module's fields, the connection each test class starts on, and the main
' window's tree, grids and buttons as a user reaches them.
Friend Module ServerWindow
    Friend ReadOnly MainModule As Type = GetType(frmServer).Assembly.GetType("Server_Application.MainModule")

    Friend Property M(ByVal name As String) As Object
        Get
            Return MainModule.GetField(name).GetValue(Nothing)
        End Get
        Set(value As Object)
            MainModule.GetField(name).SetValue(Nothing, Convert.ChangeType(value, MainModule.GetField(name).FieldType))
        End Set
    End Property

    ' The main module on the fixture's database as the administrator, and the settings the main window reads.
    Friend Sub Connect(ByVal fx As SqlServerFixture)
        ' Pooled connections opened before another test dropped and made the database again still point at the old one.
        System.Data.SqlClient.SqlConnection.ClearAllPools()
        M("connectionString") = SqlServerFixture.ConnectionString
        M("objDB") = New DBOperation.clsSQLDBOperation(SqlServerFixture.ConnectionString)
        M("strUserId") = "UR0001"
        fx.SetRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\Melranex\DVSB\Server", "SQLInstanceName", "127.0.0.1," & SqlServerFixture.Port)
        fx.SetRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\Melranex\DVSB\Server", "DocsLocation", Path.GetTempPath())
    End Sub

    ' The main window on the tab of a tree node (its caption's resource name).
    Friend Function Open(ByVal node As String) As frmServer
        Dim f As New frmServer
        f.Show()
        Dim tree As DevExpress.XtraTreeList.TreeList = Boxes.Find(Of DevExpress.XtraTreeList.TreeList)(f, "trvleft")
        tree.SetFocusedNode(tree.GetNodeList().First(Function(n) CStr(n.GetValue(0)) = New Resources.ResourceManager("Server_Application.Resources", GetType(frmServer).Assembly).GetString(node)))
        Return f
    End Function

    Friend Function View(ByVal f As Control, ByVal grid As String) As GridView
        Return CType(Boxes.Find(Of DevExpress.XtraGrid.GridControl)(f, grid).MainView, GridView)
    End Function

    Friend Function Rows(ByVal gv As GridView, ByVal col As String) As List(Of String)
        Return Enumerable.Range(0, gv.RowCount).Select(Function(i) CStr(gv.GetRowCellValue(i, col))).ToList
    End Function

    ' A mouse click at the middle of a cell of the grid's table.
    Friend Sub ClickCell(ByVal gd As DevExpress.XtraGrid.GridControl, ByVal row As Integer, ByVal field As String)
        Dim d As DataGridView = gd.Controls.OfType(Of DataGridView)().First
        Dim r As System.Drawing.Rectangle = d.GetCellDisplayRectangle(d.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.DataPropertyName = field).Index, row, False)
        Dim m As New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)
        For Each ev As String In {"OnMouseDown", "OnMouseClick", "OnMouseUp"}
            GetType(Control).GetMethod(ev, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d, {m})
        Next
        Application.DoEvents()
    End Sub

    ' A control's own handler of a user's mouse or key event (OnMouseDown, OnKeyDown ...), as the message loop calls it.
    Friend Sub Raise(ByVal c As Control, ByVal ev As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(ev, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {e})
        Application.DoEvents()
    End Sub

    Friend Sub Click(ByVal f As Control, ByVal button As String)
        Boxes.Find(Of SimpleButton)(f, button).PerformClick()
        Application.DoEvents()
    End Sub
End Module
