Imports System.Drawing

' Shared by the examples (linked into each): the user's part in 055's repository dialog. It lists the repository's
' folders; the user opens each folder of the path in turn (a double-click), selects the last entry (a folder, or a
' document in it) and presses OK. Picture: when given, the dialog as the screen shows it once listed.
Module VaultPick
    ' Mono shows a form while its Load still runs: the user's part waits until it is shown.
    Function Shown(ByVal f As Form) As Boolean
        Return CBool(GetType(Form).GetField("shown_raised", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
    End Function

    Sub Pick(ByVal ov As OpenVault.frmOpenvault, ByVal path As String(), Optional ByVal picture As String = Nothing)
        For Each l As DevExpress.XtraNavBar.NavBarItemLink In CType(ov.Controls.Find("NavBarControl1", True)(0), DevExpress.XtraNavBar.NavBarControl).Items("DV").Links.Cast(Of DevExpress.XtraNavBar.NavBarItemLink).Take(1)
            l.PerformClick()
        Next
        Dim lv As ListView = CType(ov.Controls.Find("lvdrfl", True)(0), ListView)
        Console.WriteLine("Repository dialog: " & String.Join(", ", lv.Items.Cast(Of ListViewItem).Select(Function(i) i.Text)))
        For i As Integer = 0 To path.Length - 1
            Dim item As ListViewItem = lv.Items.Cast(Of ListViewItem).First(Function(x) x.Text = path(i))
            UserClick(lv, item)
            If i < path.Length - 1 Then UserClick(lv, item, True)
            Application.DoEvents()
        Next
        If picture IsNot Nothing Then
            Using bmp As New Bitmap(ov.Width, ov.Height), g As Graphics = Graphics.FromImage(bmp)
                g.CopyFromScreen(ov.Location, Point.Empty, ov.Size)
                bmp.Save(picture, Imaging.ImageFormat.Png)
            End Using
        End If
        ov.btnOk.PerformClick()
    End Sub

    ' What the Server Manager has made before (the example's own preparation): the folder "Imports" at the top of the
    ' repository (its own security template, as a cabinet has) and a profile with one index, "Reference" (default REF-1).
    Function MakeImports(ByVal db As DBOperation.clsSQLDBOperation, ByVal strUser As String) As String
        Dim arrOut As New ArrayList
        db.storeProcedureNonQuery("CREATEFOLDERPATH", New ArrayList From {"FOLDERPATH", "FOLDERID", "UID", "FOLDERIDPATH"},
            New ArrayList From {"Imports", "0", strUser, DBNull.Value}, New ArrayList From {1, 1, 1, 2}, arrOut,
            New ArrayList From {SqlDbType.NVarChar, SqlDbType.VarChar, SqlDbType.Char, SqlDbType.Char}, New ArrayList From {-1, 11, 6, 10})
        Dim strFolderID As String = arrOut(0).ToString.Trim
        For Each sql As String In {"UPDATE FOLDERSTRUCTURE SET SECURITYID = 'SE' + SUBSTRING(FOLDERID, 3, 8) WHERE FOLDERID = @F AND SECURITYID IS NULL",
                                   "INSERT INTO PROFILE (PROFILEID, PROFILENAME) SELECT 'PR0001', 'General' WHERE NOT EXISTS (SELECT 1 FROM PROFILE WHERE PROFILEID = 'PR0001')",
                                   "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) SELECT 'PP0001', 'Reference', 'TEXT' WHERE NOT EXISTS (SELECT 1 FROM PROPERTIES WHERE PROPERTYID = 'PP0001')",
                                   "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, SEQUENCE, DEFAULTVALUE) SELECT 'PR0001', 'PP0001', 1, 1, 'REF-1' WHERE NOT EXISTS (SELECT 1 FROM PROFILEPROPERTIES WHERE PROFILEID = 'PR0001')"}
            db.cmdExecuteNonQuery(sql, New ArrayList From {"@F"}, New ArrayList From {strFolderID})
        Next
        Return strFolderID
    End Function

    ' The user's pick in 009's import dialog: the first profile its profile list offers.
    Sub PickProfile(ByVal dlg As Form)
        Dim lkp As DevExpress.XtraEditors.LookUpEdit = CType(dlg.Controls.Find("lkpProfile", True)(0), DevExpress.XtraEditors.LookUpEdit)
        Dim rows As DataTable = CType(lkp.Properties.DataSource, DataTable)
        Console.WriteLine("Profiles offered: " & String.Join(", ", rows.Rows.Cast(Of DataRow).Select(Function(r) r(lkp.Properties.DisplayMember).ToString)))
        lkp.EditValue = rows.Rows(0)(lkp.Properties.ValueMember)
    End Sub

    ' A click (or the second click of a double-click) on an entry, with the events in the order Windows Forms raises them.
    Private Sub UserClick(ByVal lv As ListView, ByVal item As ListViewItem, Optional ByVal second As Boolean = False)
        Dim e As New MouseEventArgs(MouseButtons.Left, If(second, 2, 1), item.Bounds.X + 5, item.Bounds.Y + item.Bounds.Height \ 2, 0)
        For Each x As ListViewItem In lv.Items
            x.Selected = x Is item
        Next
        For Each ev As String In {"OnMouseDown", If(second, "OnDoubleClick", "OnClick"), "OnMouseUp"}
            GetType(ListView).GetMethod(ev, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, {If(ev = "OnMouseDown" OrElse ev = "OnMouseUp", GetType(MouseEventArgs), GetType(EventArgs))}, Nothing).Invoke(lv, {If(ev = "OnMouseDown" OrElse ev = "OnMouseUp", e, EventArgs.Empty)})
        Next
    End Sub
End Module
