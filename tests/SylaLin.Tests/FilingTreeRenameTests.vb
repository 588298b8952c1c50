Imports SylaLin

' Rename in the scanning station's filing-location tree (the tree list's in-place editor).
<Collection("db")>
Public Class FilingTreeRenameTests
    ' The folder Main\Invoices\Drafts: a right click's Rename opens the editor on its name; "Final drafts" typed and Enter:
    ' the tree shows the new name and the database holds it.
    <Fact>
    Public Sub AFolderRenamedInTheTreeKeepsItsNewNameInTheDatabase()
        SqlServerFixture.Scalar("INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,OWNERID,FOLDERDELETEFLAG) VALUES ('FD00000079','Drafts','FD00000001','UR0001','N')")
        Dim shown As String = Nothing
        Try
            Using b As New Boxes
                b.On(Of frmgdpict_scanner)(Sub(f)
                                               Dim nf = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
                                               Dim tree = CType(GetType(frmgdpict_scanner).GetProperty("trvLocation", nf).GetValue(f), DevExpress.XtraTreeList.TreeList)
                                               tree.Nodes(0).Nodes(0).Expanded = True
                                               Dim folder = tree.Nodes(0).Nodes(0).Nodes(0)
                                               folder.Expanded = True
                                               Dim drafts = folder.Nodes.Cast(Of DevExpress.XtraTreeList.Nodes.TreeListNode).Single(Function(n) n.GetDisplayText(0) = "Drafts")
                                               tree.FocusedNode = drafts
                                               Dim menu = CType(GetType(frmgdpict_scanner).GetProperty("PopupTrvFilingLoc", nf).GetValue(f), DevExpress.XtraBars.PopupMenu)
                                               menu.ItemLinks.Cast(Of DevExpress.XtraBars.BarItemLink).First(Function(l) l.Item.Caption = "Rename").Item.PerformClick()
                                               ' the name typed into the editor, then Enter as the message loop hands it to the editor
                                               Dim box = tree.Controls.OfType(Of TextBox).Single
                                               box.Text = "Final drafts"
                                               Dim m As System.Windows.Forms.Message = System.Windows.Forms.Message.Create(box.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero)
                                               box.PreProcessControlMessage(m)
                                               shown = drafts.GetDisplayText(0)
                                               f.Close()
                                           End Sub)
                MainModule.Main()
                Assert.Empty(b.Texts)
            End Using
            Assert.Equal("Final drafts", shown)
            Assert.Equal("Final drafts", SqlServerFixture.Scalar("SELECT FOLDERNAME FROM FOLDERSTRUCTURE WHERE FOLDERID = 'FD00000079'"))
        Finally
            SqlServerFixture.Scalar("DELETE FROM FOLDERSTRUCTURE WHERE FOLDERID = 'FD00000079'")
        End Try
    End Sub
End Class
