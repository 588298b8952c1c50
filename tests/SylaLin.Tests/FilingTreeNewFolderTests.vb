' Checks that a folder made from the filing tree's context menu shows at once among the children
' of the folder it was made in. The test starts the program through MainModule.Main and drives its
' windows with the handlers registered on b. The scanner-window handler reaches the private
' trvLocation and PopupTrvFilingLoc by reflection, focuses a folder and clicks New folder, and the
' dialog handler names the new folder and accepts. Child names are read before the window closes
' and compared after Main returns.
Imports SylaLin

' Function HASCHILD, through the scanning station's filing-location tree.
<Collection("db")>
Public Class FilingTreeNewFolderTests
    ' The folder Main\Invoices, not opened yet: a right click's New folder, "Receipts", OK; the tree shows it at once under
    ' Invoices.
    <Fact>
    Public Sub AFolderMadeInTheTreeShowsUnderItsParent()
        ' Filled inside the handler while the tree still exists, because the form is closed before
        ' the assertion runs.
        Dim children As New List(Of String)
        Try
            Using b As New Boxes
                b.On(Of DVImport.frmNewfolder)(Sub(d)
                                                   CType(d, DVImport.frmNewfolder).txtName.Text = "Receipts"
                                                   d.AcceptButton.PerformClick()
                                               End Sub)
                b.On(Of frmgdpict_scanner)(Sub(f)
                                               Dim nf = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                                               Dim tree = CType(GetType(frmgdpict_scanner).GetProperty("trvLocation", nf).GetValue(f), DevExpress.XtraTreeList.TreeList)
                                               tree.Nodes(0).Nodes(0).Expanded = True
                                               Dim folder = tree.Nodes(0).Nodes(0).Nodes(0)
                                               tree.FocusedNode = folder
                                               Dim menu = CType(GetType(frmgdpict_scanner).GetProperty("PopupTrvFilingLoc", nf).GetValue(f), DevExpress.XtraBars.PopupMenu)
                                               ' First throws if no menu item has the caption "New
                                               ' folder", so a renamed item fails here rather than
                                               ' at the assertion.
                                               menu.ItemLinks.Cast(Of DevExpress.XtraBars.BarItemLink).First(Function(l) l.Item.Caption = "New folder").Item.PerformClick()
                                               For Each n As DevExpress.XtraTreeList.Nodes.TreeListNode In folder.Nodes
                                                   children.Add(n.GetDisplayText(0))
                                               Next
                                               f.Close()
                                           End Sub)
                MainModule.Main()
            End Using
            Assert.Equal({"Receipts"}, children.ToArray)
        Finally
            ' Runs whether or not the assertion passed; the row is matched by name because the
            ' test never learns the new folder's ID.
            SqlServerFixture.Scalar("DELETE FROM FOLDERSTRUCTURE WHERE FOLDERNAME = 'Receipts'")
        End Try
    End Sub
End Class
