Imports System.Reflection
Imports SylaLin

' A folder picked in the scanning station's Folder search, at any depth.
<Collection("db")>
Public Class FolderSearchDepthTests
    ' Cabinet Archive 1050 with Invoices 1050, Letters 1050 and, in it, Old 1050. Letters 1050 searched and its result
    ' double-clicked, then Old 1050 (third level), then Invoices 1050, each at the same place in its row, beside the
    ' name: each pick is the filing tree's focused folder.
    <Fact>
    Public Sub AResultDoubleClickedAtAnyDepthIsTheFilingTreesFocusedFolder()
        SqlServerFixture.Scalar("INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,OWNERID,SECURITYID) VALUES ('FD00001050','Archive 1050','0','UR0001','SE00001050'),('FD00001051','Letters 1050','FD00001050','UR0001','SE00001050'),('FD00001052','Old 1050','FD00001051','UR0001','SE00001050'),('FD00001053','Invoices 1050','FD00001050','UR0001','SE00001050')")
        Dim picked As New List(Of Object)
        Try
            Using b As New Boxes
                b.On(Of frmgdpict_scanner)(Sub(f)
                                               Dim nf = BindingFlags.NonPublic Or BindingFlags.Instance
                                               Dim tree = CType(GetType(frmgdpict_scanner).GetProperty("trvLocation", nf).GetValue(f), DevExpress.XtraTreeList.TreeList)
                                               Dim results = CType(GetType(frmgdpict_scanner).GetProperty("trvtop", nf).GetValue(f), DevExpress.XtraTreeList.TreeList)
                                               Dim search = CType(GetType(frmgdpict_scanner).GetProperty("mruSrchFldr", nf).GetValue(f), DevExpress.XtraEditors.MRUEdit)
                                               For Each name As String In {"Letters 1050", "Old 1050", "Invoices 1050"}
                                                   search.Focus()
                                                   GetType(Control).GetMethod("OnClick", nf).Invoke(search, {EventArgs.Empty})
                                                   search.Text = name
                                                   search.PerformClick(search.Properties.Buttons(0))
                                                   Application.DoEvents()
                                                   ' a double-click in the first row, right of its name
                                                   Dim e As New MouseEventArgs(MouseButtons.Left, 1, results.ClientSize.Width \ 3, results.ItemHeight \ 2, 0)
                                                   For Each m As String In {"OnMouseDown", "OnMouseUp", "OnMouseDown", "OnDoubleClick", "OnMouseUp"}
                                                       GetType(Control).GetMethod(m, nf).Invoke(results, {e})
                                                   Next
                                                   picked.Add(tree.FocusedNode?.Tag)
                                               Next
                                               f.Close()
                                           End Sub)
                MainModule.Main()
            End Using
            Assert.Equal({"FD00001051", "FD00001052", "FD00001053"}, picked.ToArray)
        Finally
            SqlServerFixture.Scalar("DELETE FROM FOLDERSTRUCTURE WHERE FOLDERID IN ('FD00001050','FD00001051','FD00001052','FD00001053')")
        End Try
    End Sub
End Class
