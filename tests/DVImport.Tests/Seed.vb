Imports System.Data.SqlClient
Imports Microsoft.Win32

' The rows of this project's tests (the fixture itself: ../Shared/SqlServerFixture.vb): an administrator and a user
' without rights, a cabinet with a folder (its profile General, which the import dialog gives each file it lists; a new
' database also holds the profile Email), and the client's settings of the administrator.
Partial Public NotInheritable Class SqlServerFixture
    Private Sub Seed(ByVal c As SqlConnection)
        For Each sql As String In {
            "INSERT INTO USERMASTER (USERID,USERNAME,FULLNAME,DELFLAG) VALUES ('UR0001','admin','Admin User','1'),('UR0002','mia','Mia','1')",
            "INSERT INTO GROUPMASTER (GROUPID,GROUPNAME) VALUES ('GR0001','Administrators')",
            "INSERT INTO USERGROUP (GROUPID,USERID) VALUES ('GR0001','UR0001')",
            "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,SECURITYID,OWNERID,PROFID) VALUES ('CB00000001','Main','0','SE00000001','UR0001',NULL),('FD00000001','Invoices','CB00000001','SE00000001','UR0001','PR0001')",
            "INSERT INTO SECURITYTEMPLATE (SECURITYID,USERID,URIGHTS) VALUES ('SE00000001','UR0002','YYYNNNNNNNNN')",
            "INSERT INTO SERVERSETTINGS (TAGNAME,TAGVAL) VALUES ('ROOTNODE','Repository')",
            "INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0001','General')",
            "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PP0001','Reference','TEXT')",
            "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,ORDERNO,SEQUENCE,DEFAULTVALUE) VALUES ('PR0001','PP0001',1,1,'REF-1')"}
            Exec(c, sql)
        Next
    End Sub

    Private Sub Started()
        SetClientSettings()
    End Sub
End Class
