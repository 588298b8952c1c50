Imports System.Reflection
Imports SylaLin

' The scanning station's Folder search box after a pick and after Clear.
<Collection("db")>
Public Class FolderSearchTextTests
    ' "ceipts 100" searched, Enter on the result (the pick); a click in the box, the name typed and searched again; then
    ' Clear, a click in the box, typed and searched again: each time the box is emptied by the click and the search
    ' lists the folder.
    <Fact>
    Public Sub AClickInTheBoxAfterAPickOrClearEmptiesItForTheNextSearch()
        SqlServerFixture.Scalar("INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,OWNERID,SECURITYID) VALUES ('FD00001004','Receipts 1004','FD00000001','UR0001','SE00001004')")
        Dim searched As New List(Of String)
        Try
            Using b As New Boxes
                b.On(Of frmgdpict_scanner)(Sub(f)
                                               Dim nf = BindingFlags.NonPublic Or BindingFlags.Instance
                                               Dim results = CType(GetType(frmgdpict_scanner).GetProperty("trvtop", nf).GetValue(f), DevExpress.XtraTreeList.TreeList)
                                               Dim search = CType(GetType(frmgdpict_scanner).GetProperty("mruSrchFldr", nf).GetValue(f), DevExpress.XtraEditors.MRUEdit)
                                               ' a click in the box (it takes the focus if it has not), the name typed after what it holds, Search
                                               Dim again = Sub()
                                                               search.Focus()
                                                               GetType(Control).GetMethod("OnClick", nf).Invoke(search, {EventArgs.Empty})
                                                               search.Text &= "ceipts 100"
                                                               search.PerformClick(search.Properties.Buttons(0))
                                                               searched.Add(search.Text & ": " & String.Join(",", results.Nodes.Cast(Of DevExpress.XtraTreeList.Nodes.TreeListNode).Select(Function(n) n.GetDisplayText("FNAME"))))
                                                           End Sub
                                               search.Focus()
                                               search.Text = "ceipts 100"
                                               search.PerformClick(search.Properties.Buttons(0))
                                               results.Focus()
                                               results.FocusedNode = results.Nodes(0)
                                               GetType(Control).GetMethod("OnKeyUp", nf).Invoke(results, {New KeyEventArgs(Keys.Enter)})
                                               again()
                                               search.PerformClick(search.Properties.Buttons(1))
                                               again()
                                               f.Close()
                                           End Sub)
                MainModule.Main()
            End Using
            Assert.Equal({"ceipts 100: Receipts 1004", "ceipts 100: Receipts 1004"}, searched.ToArray)
        Finally
            SqlServerFixture.Scalar("DELETE FROM FOLDERSTRUCTURE WHERE FOLDERID = 'FD00001004'")
        End Try
    End Sub
End Class
