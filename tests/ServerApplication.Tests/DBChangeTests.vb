Imports DevExpress.XtraEditors
Imports Microsoft.Win32
Imports Server_Application

' The Repository tab's database change (frmDBChange) as the administrator gives it from the main window.
<Collection("db")>
Public Class DBChangeTests
    Private Const ServerKey As String = "Software\Melranex\DVSB\Server"

    Public Sub New(fx As SqlServerFixture)
        Connect(fx)
        For Each v As String() In {({"SAPwd", ""}), ({"DVSBSa", ""}), ({"DBName", ""}), ({"DBUser", ""}), ({"InstallDBbyUs", "True"})}
            fx.SetRegistry(Registry.LocalMachine, ServerKey, v(0), v(1))
        Next
    End Sub

    ' The login is verified, the database picked from the list and OK checks the server (version, filestream, full
    ' text, sysadmin) and stores the settings; the main window reads the stored passwords back.
    <Fact>
    Public Sub ChangeStoresTheDatabaseAndItsPassword()
        Dim f As frmServer = Open("frmServer_trvLeft_Node15")
        Using b As New Boxes
            b.On(Of frmDBChange)(Sub(d)
                                     Boxes.Find(Of TextEdit)(d, "txtInstanceName").Text = "127.0.0.1," & SqlServerFixture.Port
                                     Boxes.Find(Of TextEdit)(d, "txtDBUser").Text = "DVSBSA"
                                     Boxes.Find(Of TextEdit)(d, "txtpwd").Text = "x"
                                     Boxes.Find(Of HyperLinkEdit)(d, "lnkVerify").ShowBrowser()
                                     Boxes.Find(Of GridLookUpEdit)(d, "ledatabase").EditValue = "DVSB"
                                     Boxes.Find(Of SimpleButton)(d, "btnOk").PerformClick()
                                     ' A check that stops leaves the dialog open, as the user would then cancel it.
                                     If d.DialogResult <> DialogResult.OK Then d.Close()
                                 End Sub)
            Boxes.Find(Of SimpleButton)(f, "btnDatabse").PerformClick()
            b.Dispose()
            Assert.Empty(b.Texts)
        End Using
        Dim key As RegistryKey = Registry.LocalMachine.OpenSubKey(ServerKey)
        Assert.Equal({"127.0.0.1," & SqlServerFixture.Port, "DVSB", "DVSBSA"}, {"SQLInstanceName", "DBName", "DBUser"}.Select(Function(n) CStr(key.GetValue(n))))
        Assert.Equal({"x", "x"}, {CStr(M("DVsa")), CStr(M("SApwd"))})
        f.Dispose()
    End Sub

    ' A database without the suite's tables, picked and warned of, is warned of again at OK and not stored.
    <Fact>
    Public Sub ADatabaseWithoutTheTablesIsRefusedAtOkToo()
        SqlServerFixture.Scalar("IF DB_ID('Archive9464002') IS NULL EXEC(N'CREATE DATABASE Archive9464002')")
        Dim f As frmServer = Open("frmServer_trvLeft_Node15")
        Using b As New Boxes
            b.On(Of frmDBChange)(Sub(d)
                                     Boxes.Find(Of TextEdit)(d, "txtInstanceName").Text = "127.0.0.1," & SqlServerFixture.Port
                                     Boxes.Find(Of TextEdit)(d, "txtDBUser").Text = "DVSBSA"
                                     Boxes.Find(Of TextEdit)(d, "txtpwd").Text = "x"
                                     Boxes.Find(Of HyperLinkEdit)(d, "lnkVerify").ShowBrowser()
                                     Boxes.Find(Of GridLookUpEdit)(d, "ledatabase").EditValue = "Archive9464002"
                                     Boxes.Find(Of SimpleButton)(d, "btnOk").PerformClick()
                                     If d.DialogResult <> DialogResult.OK Then d.Close()
                                 End Sub)
            Boxes.Find(Of SimpleButton)(f, "btnDatabse").PerformClick()
            b.Dispose()
            Assert.Equal(Enumerable.Repeat(CStr(MainModule.GetMethod("Message").Invoke(Nothing, {"CR3"})), 2), b.Texts)
        End Using
        Assert.Equal("", CStr(Registry.LocalMachine.OpenSubKey(ServerKey).GetValue("DBName")))
        f.Dispose()
    End Sub
End Class
