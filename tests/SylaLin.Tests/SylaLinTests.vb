Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports SylaLin

' An administrator, a cabinet with a folder, and the client's settings of the administrator.
Partial Public NotInheritable Class SqlServerFixture
    Private Sub Seed(ByVal c As SqlConnection)
        For Each sql As String In {
            "INSERT INTO USERMASTER (USERID,USERNAME,FULLNAME,DELFLAG) VALUES ('UR0001','admin','Admin User','1')",
            "INSERT INTO GROUPMASTER (GROUPID,GROUPNAME) VALUES ('GR0001','Administrators')",
            "INSERT INTO USERGROUP (GROUPID,USERID) VALUES ('GR0001','UR0001')",
            "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER) VALUES ('CB00000001','Main','0'),('FD00000001','Invoices','CB00000001')"}
            Exec(c, sql)
        Next
    End Sub

    Private Sub Started()
        SetRegistry(Registry.CurrentUser, "Software\Melranex\DVSB", "SYSLG", "UR0001")
        SetRegistry(Registry.CurrentUser, "Software\Melranex\DVSB", "SQLINSTANCENAME", "127.0.0.1," & Port)
        SetRegistry(Registry.CurrentUser, "Software\Melranex\DVSB", "DBNAME", "DVSB")
        SetRegistry(Registry.CurrentUser, "Software\Melranex\DVSB", "LNCULTURE", "en-US")
    End Sub
End Class

''' <summary>The scanning station (SylaLin.exe) from its start.</summary>
<Collection("db")>
Public Class SylaLinTests
    ' The client's stored password is decrypted through the placeholder key, which gives no connection of its own:
    ' the test hands the session the connection the registry names, as 009's tests do.
    <Fact>
    Public Sub TheStartOpensTheScannerWindowWithTheRepositoryInItsFilingTree()
        DVImport.MainModule.objDB = New DBOperation.clsSQLDBOperation(SqlServerFixture.ConnectionString)
        JalraVex.mainmodule.ConnectionString = SqlServerFixture.ConnectionString
        Dim shown As Boolean = False, drawers As New List(Of String)
        Using b As New Boxes
            b.On(Of frmgdpict_scanner)(Sub(f)
                                           shown = f.Visible
                                           Dim tree = CType(GetType(frmgdpict_scanner).GetProperty("trvLocation", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), DevExpress.XtraTreeList.TreeList)
                                           For Each n As DevExpress.XtraTreeList.Nodes.TreeListNode In tree.Nodes(0).Nodes
                                               drawers.Add(n.GetDisplayText(0))
                                           Next
                                           f.Close()
                                       End Sub)
            MainModule.Main()
        End Using
        Assert.True(shown)
        ' the filing tree lists the repository's cabinets under its root
        Assert.Equal({"Main"}, drawers.ToArray)
        Assert.Equal("UR0001", DVImport.MainModule.strUserId)
        Assert.Equal("admin", DVImport.MainModule.strUserName)
    End Sub
End Class
