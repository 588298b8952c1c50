' Drives the user dialog twice through Boxes handlers. The first handler fills a new user with web
' access ticked and saves it, and the database is then checked. The second handler is registered
' before Edit is clicked. It records whether the box shows ticked and clears it. Each handler must
' be registered with On before the click that opens its dialog.
Imports DevExpress.XtraEditors
Imports Server_Application

' The user dialog gives a user web access (USERMASTER.ALLOWWEBACCESS, which the web's login asks for).
<Collection("db")>
Public Class WebAccessTests
    Public Sub New(fx As SqlServerFixture)
        Connect(fx)
    End Sub

    ' Users, New with Web access ticked stores it; Edit shows it ticked, and cleared there it is stored so.
    <Fact>
    Public Sub NewAndEditSetTheUsersWebAccess()
        M("strNoOfUsers") = 100 : M("strNoOfUsers_ReadOnly") = 100
        ' A random name such as w3f9a0c1b keeps runs from colliding on USERNAME in the shared
        ' database.
        Dim name As String = "w" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim shown As Boolean
        Dim f As frmServer = Open("frmServer_trvLeft_Node4")
        Using b As New Boxes(DialogResult.Yes)
            b.On(Of FrmDVnewuser)(Sub(d)
                                      For Each p As String() In {({"txtUser", name}), ({"txtPwd", "Secret#2026x"}), ({"txtConPwd", "Secret#2026x"}), ({"txtFullName", "Web User"}), ({"txtEmail", "web@example.org"})}
                                          Boxes.Find(Of TextEdit)(d, p(0)).Text = p(1)
                                      Next
                                      Boxes.Find(Of CheckEdit)(d, "chkAllowWeb").Checked = True
                                      Boxes.Find(Of SimpleButton)(d, "btnSave").PerformClick()
                                  End Sub)
            Click(f, "cmdAddUser")
            Assert.Equal(True, SqlServerFixture.Scalar("SELECT ALLOWWEBACCESS FROM USERMASTER WHERE USERNAME=@p0", name))
            ' On replaces the earlier handler for FrmDVnewuser, so the edit dialog gets this one.
            b.On(Of FrmDVnewuser)(Sub(d)
                                      Dim web As CheckEdit = Boxes.Find(Of CheckEdit)(d, "chkAllowWeb")
                                      ' A hidden but ticked box counts as not shown.
                                      shown = web.Visible AndAlso web.Checked
                                      web.Checked = False
                                      Boxes.Find(Of SimpleButton)(d, "btnSave").PerformClick()
                                  End Sub)
            Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = View(f, "gdUsers")
            ' Focuses the new user's row so that Edit opens that user.
            gv.FocusedRowHandle = Rows(gv, "USERNAME").IndexOf(name)
            Click(f, "cmdEditUser")
        End Using
        f.Dispose()
        ' shown is asserted out here, because a failure inside a handler only closes the dialog.
        Assert.True(shown)
        Assert.Equal(False, SqlServerFixture.Scalar("SELECT ALLOWWEBACCESS FROM USERMASTER WHERE USERNAME=@p0", name))
    End Sub
End Class
