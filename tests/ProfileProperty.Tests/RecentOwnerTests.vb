' Saves one recent index row through the panel and reads it back from the dialog that the star
' button opens, where the owner's stored user ID must appear as a name after the profile's name.
' The constructor seeds a profile with one user-group index. The test selects that profile, saves
' a one-row table, catches the dialog to read its grid's DISPLAYVALUE column and close it, and
' finally clears the current user's METADATA rows so no recent entry carries over.
Imports PP = ProfileProperty.ProfileProperty

' Function WF_GETUSERNAMELIST, through the recent index values the import keeps (SaveToRecentList) and the
' list the panel's star button shows.
<Collection("db")>
Public Class RecentOwnerTests
    Public Sub New(fx As SqlServerFixture)
        ' Guarded by IF NOT EXISTS because xUnit builds a new instance, and so runs this
        ' constructor, before each test; the seeded rows stay between tests.
        SqlServerFixture.Scalar("IF NOT EXISTS (SELECT 1 FROM PROFILE WHERE PROFILEID = 'PF0075') BEGIN " &
            "INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC, ISLIVE) VALUES ('PF0075', 'Contract', '', 0) " &
            "INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE, DYNAMIC_TAGS) VALUES ('PR0075', 'Owner', 'USERGROUP', N'True♠True♠False♠') " &
            "INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, SEQUENCE) VALUES ('PF0075', 'PR0075', 1) END")
    End Sub

    ' The import's panel (destination Invoices, profile Contract) keeps a document filed with Owner bob (UR0002): the
    ' recent entry reads "Contract: Bob".
    <Fact>
    Public Sub ARecentEntryShowsTheOwnersName()
        Dim shown As String() = Nothing
        Dim f As New Form
        Dim p As New PP With {.Dock = DockStyle.Fill}
        f.Controls.Add(p)
        f.Show()
        Try
            ' The recent entries are kept under the user given here, UR0001, which is why the
            ' cleanup deletes that user's METADATA rows.
            p.clear_lkpProfile("UR0001", SqlServerFixture.ConnectionString)
            p.GetLookupData("FD00000001", False, False)
            p.lkpProfile.EditValue = "PF0075"
            Dim dt As New DataTable
            dt.Columns.Add("PROPERTYID") : dt.Columns.Add("PROPERTYVALUE") : dt.Columns.Add("PROFILEID")
            dt.Rows.Add("PR0075", "UR0002", "PF0075")
            p.SaveToRecentList(dt)
            Using b As New Boxes
                b.On(Of Global.ProfileProperty.frmFillMetadata)(Sub(d)
                                                                    Dim grid = CType(d.Controls.Find("gdMetadata", True)(0), DevExpress.XtraGrid.GridControl)
                                                                    shown = CType(grid.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r("DISPLAYVALUE").ToString).ToArray
                                                                    d.Close()
                                                                End Sub)
                CType(p.Controls.Find("btnShowFav", True)(0), DevExpress.XtraEditors.SimpleButton).PerformClick()
            End Using
            ' If the dialog never opened, shown is still Nothing and the assertion fails; a second
            ' row would fail it too.
            Assert.Equal({"Contract: Bob"}, shown)
        Finally
            SqlServerFixture.Scalar("DELETE FROM METADATA WHERE USERID = 'UR0001'")
            f.Dispose()
        End Try
    End Sub
End Class
