Imports System.Data.SqlClient
Imports System.Reflection
Imports DevExpress.XtraBars
Imports OpenVault

' The favourites bar of the repository dialog, with the folder icon that setup puts in ICONMASTER.
<Collection("db")>
Public Class FavouritesTests
    Public Sub New(fx As SqlServerFixture)
        Using bmp As New Drawing.Bitmap(16, 16), ms As New IO.MemoryStream
            bmp.Save(ms, Drawing.Imaging.ImageFormat.Png)
            SqlServerFixture.Scalar("IF NOT EXISTS (SELECT 1 FROM ICONMASTER WHERE ICONID = 1) INSERT INTO ICONMASTER (ICONID, ICONNAME, ICON) VALUES (1, 'Folder', @p0)", ms.ToArray)
        End Using
    End Sub

    Private Shared Function Favourites(ByVal f As frmOpenvault) As String()
        Dim bar As Bar = CType(GetType(frmOpenvault).GetField("_BarFav", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Bar)
        Return bar.ItemLinks.Cast(Of BarItemLink).Select(Function(l) l.Item.Caption).ToArray
    End Function

    ' Bob marks a folder made in the import dialog (New folder) and a document as favourites, as the web client
    ' marks them; the dialog opened again shows them after his Invoices.
    <Fact>
    Public Sub ShowsTheMarkedFavourites()
        Dim folder As String
        Using c As New SqlConnection(SqlServerFixture.ConnectionString), cmd As New SqlCommand("CREATEFOLDERPATH", c)
            c.Open()
            cmd.CommandType = CommandType.StoredProcedure
            cmd.Parameters.AddWithValue("@FOLDERPATH", "Scans")
            cmd.Parameters.AddWithValue("@FOLDERID", "FD00000003")
            cmd.Parameters.AddWithValue("@UID", "UR0002")
            cmd.Parameters.Add("@FOLDERIDPATH", SqlDbType.Char, 10).Direction = ParameterDirection.Output
            cmd.ExecuteNonQuery()
            folder = CStr(cmd.Parameters("@FOLDERIDPATH").Value).Trim
        End Using
        For Each id As String In {folder, "FL00000001"}
            SqlServerFixture.Scalar("EXEC UPDATEFAVORITE 0, @p0, 'UR0002'", id)
        Next
        Try
            Dim f As New frmOpenvault("UR0002", "ONLYFILES", "", False, "*.*", "DV", False, frmOpenvault.OpenVaultCallFrom.Client)
            f.Show()
            Application.DoEvents()
            Assert.Equal({"Invoices", "Scans", "march.pdf"}, Favourites(f))
            f.Dispose()
        Finally
            For Each id As String In {folder, "FL00000001"}
                SqlServerFixture.Scalar("EXEC UPDATEFAVORITE 1, @p0, 'UR0002'", id)
            Next
            SqlServerFixture.Scalar("DELETE FROM FOLDERSTRUCTURE WHERE FOLDERID = @p0", folder)
        End Try
    End Sub

    ' Bob's saved full-text search "March files" marked as a favourite gets its button on the bar.
    <Fact>
    Public Sub AFavouriteFullTextSearchGetsItsButton()
        SqlServerFixture.Scalar("INSERT INTO MYWORKSPACEDOCS (USERID,FFID,FFNAME,EVENTCODE,EVENTDATE,ORDERNO) VALUES ('UR0002','SS0002','March files',1,GETDATE(),2)")
        Try
            Dim f As New frmOpenvault("UR0002", "ONLYFILES", "", False, "*.*", "DV", False, frmOpenvault.OpenVaultCallFrom.Client)
            f.Show()
            Application.DoEvents()
            Assert.Contains("March files", Favourites(f))
            f.Dispose()
        Finally
            SqlServerFixture.Scalar("DELETE FROM MYWORKSPACEDOCS WHERE FFID='SS0002'")
        End Try
    End Sub

    ' Bob's favourite folder Invoices clicked on the bar (the dialog opened at the root) opens: its documents are listed
    ' and the path names it.
    <Fact>
    Public Sub AFavouriteFolderOpensWhenClicked()
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Melranex\DVSB").SetValue("OpenVault", "MelraNex")
        Dim f As New frmOpenvault("UR0002", "ONLYFILES", "", False, "*.*", "DV", False, frmOpenvault.OpenVaultCallFrom.Client)
        f.Show()
        Application.DoEvents()
        Dim bar As Bar = CType(GetType(frmOpenvault).GetField("_BarFav", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), Bar)
        bar.ItemLinks.Cast(Of BarItemLink).First(Function(l) l.Item.Caption = "Invoices").Item.PerformClick()
        Assert.Equal("Repository\Cabinet\Invoices", f.Controls.Find("txtPath", True)(0).Text)
        Assert.Contains("march.pdf", CType(f.Controls.Find("lvdrfl", True)(0), ListView).Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        f.Dispose()
    End Sub
End Class
