' Checks that the export control writes its grid to a CSV file. A two-column table is bound to a
' DevExpress grid, the control's non-public btnCSV bar item is clicked, and a Boxes handler fills
' in the save dialog. The test expects exactly one message and file lines that match the table.
Imports System.Reflection
Imports DevExpress.XtraGrid

Public Class ListExportTests
    Public Sub New()
        ' xUnit builds this class anew for each test, so show_error is switched off before every
        ' test.
        GalbeRio.ModMain.show_error = False
    End Sub

    <Fact>
    Public Sub ExportsTheBoundGridToCsv()
        Dim dt As New DataTable
        dt.Columns.Add("User")
        dt.Columns.Add("Logins", GetType(Integer))
        dt.Rows.Add("anna", 3)
        ' The comma in this value makes the export quote the whole field, as the last assertion
        ' checks.
        dt.Rows.Add("ben, jr", 5)
        ' A grid and the export button as 014's frmServer lays them out: GrdPrint is the host's grid.
        Dim grid As New GridControl
        Dim view As New Views.Grid.GridView
        grid.MainView = view
        view.GridControl = grid
        grid.DataSource = dt
        Dim ctl As New Global.dvListExportAs.dvListExportas With {.GrdPrint = grid}
        Dim host As New Form
        host.Controls.Add(grid)
        host.Controls.Add(ctl)
        host.Show()
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".csv")
        ' Answers Mono's save dialog with the file name, then closes the completion message.
        Dim b As New Boxes(Sub(f)
                               ' Matching the exact type skips ComboBox subclasses, and the first
                               ' editable ComboBox is taken as the file-name box.
                               All(f).OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                               All(f).OfType(Of Button).First(Function(x) x.Text.Replace("&", "") = "Save").PerformClick()
                           End Sub)
        CType(GetType(Global.dvListExportAs.dvListExportas).GetProperty("btnCSV", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ctl), DevExpress.XtraBars.BarItem).PerformClick()
        b.Dispose()
        host.Close()
        Assert.Equal({Boxes.Res("M2")}, b.Texts)
        Assert.Equal({"User,Logins", "anna,3", """ben, jr"",5"}, IO.File.ReadAllLines(file))
        IO.File.Delete(file)
    End Sub

    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function
End Class
