Imports System.Data.SqlClient

' The rows of this project's tests (the fixture itself: ../Shared/SqlServerFixture.vb): two users, a group holding
' Ann, and a workflow instance Ann triggered.
Partial Public NotInheritable Class SqlServerFixture
    Private Sub Seed(ByVal c As SqlConnection)
        For Each sql As String In {
            "INSERT INTO USERMASTER (USERID,USERNAME,FULLNAME,DELFLAG) VALUES ('UR0001','ann','Ann','1'),('UR0002','ben','Ben','1')",
            "INSERT INTO GROUPMASTER (GROUPID,GROUPNAME) VALUES ('GR0002','Sales')",
            "INSERT INTO USERGROUP (GROUPID,USERID) VALUES ('GR0002','UR0001')",
            "INSERT INTO WFINSTANCEMASTER (INSTANCEID,TRIGGEREDBY) VALUES (7,'UR0001')"}
            Exec(c, sql)
        Next
    End Sub
End Class
