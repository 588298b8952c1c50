Imports SylaLin

' The scanning station's Folder search (the box above the filing tree, its results in the tree's place).
<Collection("db")>
Public Class FolderSearchTests
    ' "ceipts 8" typed into Folder search, its Search button: the results list Receipts 83 with the path it is in, in
    ' place of the filing tree, and Clear shows in the Search button's place; Enter on the result selects
    ' Main\Invoices\Receipts 83 in the filing tree and closes the results. No exception box (show_error, as it ships).
    <Fact>
    Public Sub AFolderFoundBySearchIsSelectedInTheFilingTree()
        SqlServerFixture.Scalar("INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,OWNERID,SECURITYID) VALUES ('FD00000083','Receipts 83','FD00000001','UR0001','SE00000083')")
        Dim found As New List(Of String), shown As String = "", selected As Object = Nothing, after As String = "", boxes As Integer = -1
        Try
            Using b As New Boxes
                b.On(Of frmgdpict_scanner)(Sub(f)
                                               Dim nf = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                                               Dim tree = CType(GetType(frmgdpict_scanner).GetProperty("trvLocation", nf).GetValue(f), DevExpress.XtraTreeList.TreeList)
                                               Dim results = CType(GetType(frmgdpict_scanner).GetProperty("trvtop", nf).GetValue(f), DevExpress.XtraTreeList.TreeList)
                                               Dim search = CType(GetType(frmgdpict_scanner).GetProperty("mruSrchFldr", nf).GetValue(f), DevExpress.XtraEditors.MRUEdit)
                                               GalbeRio.ModMain.show_error = True
                                               search.Focus()
                                               search.Text = "ceipts 8"
                                               search.PerformClick(search.Properties.Buttons(0))
                                               For Each n As DevExpress.XtraTreeList.Nodes.TreeListNode In results.Nodes
                                                   found.Add(n.GetDisplayText("FNAME") & " | " & n.GetDisplayText("FPATH"))
                                               Next
                                               shown = results.Visible & " " & tree.Visible & " " & String.Join(",", search.Properties.Buttons.Cast(Of DevExpress.XtraEditors.Controls.EditorButton).Where(Function(x) x.Visible).Select(Function(x) x.Kind))
                                               ' Enter on the result, as the tree's key release hands it on
                                               results.FocusedNode = results.Nodes(0)
                                               GetType(Control).GetMethod("OnKeyUp", nf).Invoke(results, {New KeyEventArgs(Keys.Enter)})
                                               selected = tree.FocusedNode?.Tag
                                               after = results.Visible & " " & tree.Visible
                                               boxes = b.Texts.Count
                                               GalbeRio.ModMain.show_error = False
                                               f.Close()
                                           End Sub)
                MainModule.Main()
            End Using
            Assert.Equal(0, boxes)
            Assert.Equal({"Receipts 83 | Main\Invoices"}, found.ToArray)
            Assert.Equal("True False Clear", shown)
            Assert.Equal("FD00000083", selected)
            Assert.Equal("False True", after)
        Finally
            GalbeRio.ModMain.show_error = False
            SqlServerFixture.Scalar("DELETE FROM FOLDERSTRUCTURE WHERE FOLDERID = 'FD00000083'")
        End Try
    End Sub
End Class
