Imports System.Data.SqlClient
Imports Microsoft.Win32

' The rows of the add-ins' tests (Excel, Word, PowerPoint, Outlook, AutoCAD; the fixture itself: SqlServerFixture.vb):
' an administrator and a user, a cabinet with a folder and a profile; the client's settings of the administrator,
' logged in (LIn), and a process named as the client (dvClient), which an add-in asks for before each job; the user's
' part in 009's import dialog.
Partial Public NotInheritable Class SqlServerFixture
    Private client As Diagnostics.Process

    Private Sub Seed(ByVal c As SqlConnection)
        For Each sql As String In {
            "INSERT INTO USERMASTER (USERID,USERNAME,FULLNAME,DELFLAG) VALUES ('UR0001','admin','Admin User','1'),('UR0002','mia','Mia','1')",
            "INSERT INTO GROUPMASTER (GROUPID,GROUPNAME) VALUES ('GR0001','Administrators')",
            "INSERT INTO USERGROUP (GROUPID,USERID) VALUES ('GR0001','UR0001')",
            "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,SECURITYID,OWNERID) VALUES ('CB00000001','Main','0','SE00000001','UR0001'),('FD00000001','Documents','CB00000001','SE00000001','UR0001')",
            "INSERT INTO SERVERSETTINGS (TAGNAME,TAGVAL) VALUES ('ROOTNODE','Repository'),('MSOFFICERMVLOCALSAVE','FALSE'),('MSOFFICESAVEOVERRIDE','FALSE')",
            "INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0001','General')"}
            Exec(c, sql)
        Next
    End Sub

    Private Sub Started()
        SetClientSettings()
        SetRegistry(Registry.CurrentUser, "Software\Melranex\DVSB", "LIn", "True")
        Dim exe As String = IO.Path.Combine(data, "dvClient")
        IO.Directory.CreateDirectory(data)
        IO.File.Copy("/bin/sleep", exe, True)
        client = Diagnostics.Process.Start(exe, "3600")
    End Sub

    Private Sub Stopping()
        If Not client.HasExited Then client.Kill()
    End Sub
End Class

' The user's part in 009's import dialog, which an add-in's job opens: the folder of the seed picked in the repository
' dialog, its profile chosen, Import pressed. True when the dialog was shown.
Friend Module ImportDialog
    Function Import(ByVal job As Action, ByVal more As Action(Of Boxes)) As Boolean
        Dim shown As Boolean = False
        Using bx As New Boxes
            If more IsNot Nothing Then more(bx)
            bx.On(Of DVImport.frmAddFileFolder)(Sub(f)
                                                    shown = True
                                                    Using b2 As New Boxes
                                                        b2.On(Of OpenVault.frmOpenvault)(Sub(ov) VaultUser.Pick(ov, "Main", "Documents"))
                                                        f.cmdPath.PerformClick(f.cmdPath.Properties.Buttons(0))
                                                    End Using
                                                    f.PropProf.ProfileId = "PR0001"
                                                    f.cmdImport.PerformClick()
                                                End Sub)
            job()
        End Using
        Return shown
    End Function
End Module

