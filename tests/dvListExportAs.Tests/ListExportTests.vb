Imports System.Reflection
Imports DevExpress.XtraGrid

Public Class ListExportTests
    Public Sub New()
        GalbeRio.ModMain.show_error = False
    End Sub

    <Fact>
    Public Sub ExportsTheBoundGridToCsv()
        Dim dt As New DataTable
        dt.Columns.Add("User")
        dt.Columns.Add("Logins", GetType(Integer))
        dt.Rows.Add("anna", 3)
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
        Dim texts As New List(Of String)
        ' Answers the save dialog with the file name, then closes the completion message.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.GetType().Name = "MessageBoxForm" Then
                                       texts.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                       f.DialogResult = DialogResult.OK
                                   ElseIf f IsNot host AndAlso f.Visible Then
                                       Dim name As Control = All(f).OfType(Of ComboBox).First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                                       name.Text = file
                                       All(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = "Save").PerformClick()
                                   End If
                               Next
                           End Sub
        t.Start()
        CType(GetType(Global.dvListExportAs.dvListExportas).GetProperty("btnCSV", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ctl), DevExpress.XtraBars.BarItem).PerformClick()
        t.Stop()
        host.Close()
        Assert.Equal({"Export completed successfully."}, texts.ToArray)
        Assert.Equal({"User,Logins", "anna,3", """ben, jr"",5"}, IO.File.ReadAllLines(file))
        IO.File.Delete(file)
    End Sub

    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(All(x)))
    End Function
End Class
