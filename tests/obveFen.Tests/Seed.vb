Imports System.Data.SqlClient

Partial Public NotInheritable Class SqlServerFixture
    ' A profile with a date index (Expiry) and one without (Memo), a folder, users and the mail account's sender.
    Private Sub Seed(ByVal c As SqlConnection)
        ' Until the schema scripts hold 034's tables (the stand-in helper merges /work/brief/sql/034.sql).
        If File.Exists("/work/brief/sql/034.sql") AndAlso CInt(New SqlCommand("SELECT COUNT(*) FROM INFORMATION_SCHEMA.TABLES WHERE TABLE_NAME='EMAILJOBCONFIGURATION'", c).ExecuteScalar()) = 0 Then RunScript(c, "/work/brief/sql/034.sql")
        Exec(c, "INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PR0001','Contracts'),('PR0002','Notes')")
        Exec(c, "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PP0001','Expiry','DATE'),('PP0002','Party','TEXT'),('PP0003','Memo','TEXT')")
        Exec(c, "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,SEQUENCE) VALUES ('PR0001','PP0001',1),('PR0001','PP0002',2),('PR0002','PP0003',1)")
        Exec(c, "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME) VALUES ('FD00000001','Legal')")
        Exec(c, "INSERT INTO USERMASTER (USERID,USERNAME,FULLNAME,EMAIL) VALUES ('UR0001','admin','Administrator','admin@corp.example'),('UR0102','jane','Jane Doe','jane@corp.example')")
        Exec(c, "DELETE FROM SERVERSETTINGS WHERE TAGNAME='SMTPUSERNAME'")
        Exec(c, "INSERT INTO SERVERSETTINGS (TAGNAME,TAGVAL,TAGCATEGORY) VALUES ('SMTPUSERNAME','dms@corp.example',0)")
    End Sub
End Class
