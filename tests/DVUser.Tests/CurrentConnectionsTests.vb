Imports DVUser
Imports DVUser.DVUserModule

Partial Public Class DVUserTests
    ' User Connections' Current node after its Connection Log: the connected users' page comes to the front.
    <Fact>
    Public Sub ConnectedUsersPageShownAfterTheLog()
        Dim f As New Form
        Dim u As New DVUserLog
        f.Controls.Add(u)
        u.ControlUseAt = UseAt.Server
        u.ConnectionString = SqlServerFixture.ConnectionString
        f.Show()
        u.FillConnectionLog()
        u.FillConnectedUsers()
        Dim tabs As DevExpress.XtraTab.XtraTabControl = CType(u.Controls.Find("tcUserLog", True)(0), DevExpress.XtraTab.XtraTabControl)
        Assert.Equal("tpClient", tabs.SelectedTabPage.Name)
        f.Dispose()
    End Sub
End Class
