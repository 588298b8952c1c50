Imports DevExpress.XtraNavBar
Imports OpenVault

' Function ABSOLUTESECURTYOWNERID, through the repository dialog's Favorites.
<Collection("db")>
Public Class FavouriteFolderTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' Bob's favourite folder Invoices, double-clicked in Favorites, opens at its place: the tree holds its cabinet and it,
    ' the path names it and its documents are listed.
    <Fact>
    Public Sub AFavouriteFolderOpensAtItsPlaceOnADoubleClick()
        Dim f As New frmOpenvault("UR0002", "RELATION", "", False, "*.*", "DV", False, frmOpenvault.OpenVaultCallFrom.Client)
        f.Show()
        Application.DoEvents()
        For Each item As NavBarItem In CType(f.Controls.Find("NavBarControl1", True)(0), NavBarControl).Items
            If CStr(item.Tag) = "MW" Then item.Links(0).PerformClick()
        Next
        Dim list As ListView = CType(f.Controls.Find("lvdrfl", True)(0), ListView)
        list.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Invoices").Selected = True
        GetType(frmOpenvault).GetMethod("lvdrfl_DoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {list, EventArgs.Empty})
        Assert.Equal("Repository\Cabinet\Invoices", f.Controls.Find("txtPath", True)(0).Text)
        Assert.Contains("march.pdf", list.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        Dim tree As DevExpress.XtraTreeList.TreeList = CType(f.Controls.Find("trvDir", True)(0), DevExpress.XtraTreeList.TreeList)
        Assert.Equal({"Invoices", "FD00000002", "SE00000001", "UR0001"}, {tree.FocusedNode.GetDisplayText(0), CStr(tree.FocusedNode.Tag), CStr(tree.FocusedNode(4)), CStr(tree.FocusedNode(5))})
        Assert.Equal("Cabinet", tree.FocusedNode.ParentNode.GetDisplayText(0))
        f.Dispose()
    End Sub
End Class
