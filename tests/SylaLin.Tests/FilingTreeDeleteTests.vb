' Deletes a folder from the scanning station's filing-location tree. A folder row is put under
' FD00000001, and the scanner window's action expands the tree down to it, focuses it and clicks
' the context menu's Delete. The confirmation's text is captured and Yes is pressed. The children
' left under the parent are then listed, and the row's delete flag is checked. The row is removed
' in Finally.
Imports SylaLin

' Function HASCHILD, through the scanning station's filing-location tree (its Delete).
<Collection("db")>
Public Class FilingTreeDeleteTests
    ' The folder Main\Invoices\Old letters: a right click's Delete; the confirmation names it, Yes; no other box, the tree
    ' no longer shows it under Invoices, and it is in the recycle bin.
    <Fact>
    Public Sub AFolderDeletedInTheTreeGoesFromUnderItsParent()
        ' The folder is made for this test under FD00000001 with owner UR0001.
        SqlServerFixture.Scalar("INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,OWNERID) VALUES ('FD00000099','Old letters','FD00000001','UR0001')")
        Dim asked As String = "", children As New List(Of String)
        Try
            Using b As New Boxes
                b.On(Of frmYesNo)(Sub(d)
                                      ' Single throws unless the confirmation holds exactly one
                                      ' label, so the text captured is that label's.
                                      asked = d.Controls.OfType(Of DevExpress.XtraEditors.LabelControl).Single.Text
                                      d.AcceptButton.PerformClick()
                                  End Sub)
                b.On(Of frmgdpict_scanner)(Sub(f)
                                               ' NonPublic and Instance only, so trvLocation and
                                               ' PopupTrvFilingLoc are reached whatever their
                                               ' access.
                                               Dim nf = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                                               Dim tree = CType(GetType(frmgdpict_scanner).GetProperty("trvLocation", nf).GetValue(f), DevExpress.XtraTreeList.TreeList)
                                               ' Expands the root's first child, then its first
                                               ' child, which is the parent holding the new folder.
                                               tree.Nodes(0).Nodes(0).Expanded = True
                                               Dim folder = tree.Nodes(0).Nodes(0).Nodes(0)
                                               folder.Expanded = True
                                               ' Single throws unless exactly one child reads "Old
                                               ' letters".
                                               tree.FocusedNode = folder.Nodes.Cast(Of DevExpress.XtraTreeList.Nodes.TreeListNode).Single(Function(n) n.GetDisplayText(0) = "Old letters")
                                               Dim menu = CType(GetType(frmgdpict_scanner).GetProperty("PopupTrvFilingLoc", nf).GetValue(f), DevExpress.XtraBars.PopupMenu)
                                               ' The first menu item captioned Delete.
                                               menu.ItemLinks.Cast(Of DevExpress.XtraBars.BarItemLink).First(Function(l) l.Item.Caption = "Delete").Item.PerformClick()
                                               ' Children are read after the delete, so an empty
                                               ' list means the tree no longer shows the folder.
                                               For Each n As DevExpress.XtraTreeList.Nodes.TreeListNode In folder.Nodes
                                                   children.Add(n.GetDisplayText(0))
                                               Next
                                               f.Close()
                                           End Sub)
                MainModule.Main()
                ' The confirmation is the only box expected.
                Assert.Empty(b.Texts)
            End Using
            Assert.Equal("Move 'Old letters' to the recycle bin?", asked)
            Assert.Empty(children)
            Assert.Equal("Y", SqlServerFixture.Scalar("SELECT FOLDERDELETEFLAG FROM FOLDERSTRUCTURE WHERE FOLDERID = 'FD00000099'"))
        Finally
            SqlServerFixture.Scalar("DELETE FROM FOLDERSTRUCTURE WHERE FOLDERID = 'FD00000099'")
        End Try
    End Sub
End Class
