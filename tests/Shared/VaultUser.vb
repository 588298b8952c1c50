' The user's part in 055's repository dialog: the repository in the side bar, each folder of the path opened (a
' double-click), the last entry (a folder, or a document in it) clicked, OK pressed.
Friend Module VaultUser
    Sub Pick(ByVal ov As OpenVault.frmOpenvault, ParamArray path As String())
        For Each item As DevExpress.XtraNavBar.NavBarItem In Boxes.Find(Of DevExpress.XtraNavBar.NavBarControl)(ov, "NavBarControl1").Items
            If CStr(item.Tag) = "DV" Then item.Links(0).PerformClick()
        Next
        Dim lv As ListView = Boxes.Find(Of ListView)(ov, "lvdrfl")
        For i As Integer = 0 To path.Length - 1
            Dim item As ListViewItem = lv.Items.Cast(Of ListViewItem).First(Function(x) x.Text = path(i))
            Click(lv, item, False)
            If i < path.Length - 1 Then Click(lv, item, True)
        Next
        ov.btnOk.PerformClick()
    End Sub

    ' The events of a click (or of a double-click's second click) on an entry, in the order Windows Forms raises them.
    Private Sub Click(ByVal lv As ListView, ByVal item As ListViewItem, ByVal second As Boolean)
        Dim e As New MouseEventArgs(MouseButtons.Left, If(second, 2, 1), item.Bounds.X + 5, item.Bounds.Y + item.Bounds.Height \ 2, 0)
        For Each x As ListViewItem In lv.Items
            x.Selected = x Is item
        Next
        For Each ev As String In {"OnMouseDown", If(second, "OnDoubleClick", "OnClick"), "OnMouseUp"}
            Dim mouse As Boolean = ev <> "OnClick" AndAlso ev <> "OnDoubleClick"
            GetType(ListView).GetMethod(ev, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {If(mouse, GetType(MouseEventArgs), GetType(EventArgs))}, Nothing).Invoke(lv, {If(mouse, e, EventArgs.Empty)})
        Next
    End Sub
End Module
