' Fills the tables the log control reads, with one statement per table, and places row times on
' either side of the days the purge tests pick.
Imports System.Data.SqlClient

' The rows of this project's tests (the fixture itself: ../Shared/SqlServerFixture.vb): two users, two filed documents,
' template mails of both users and alert mails, old and new.
Partial Public NotInheritable Class SqlServerFixture
    Private Sub Seed(ByVal c As SqlConnection)
        For Each sql As String In {
            "INSERT INTO USERMASTER (USERID,USERNAME) VALUES ('UR0001','admin'),('UR0002','mia')",
            "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER) VALUES ('CB00000001','Main',NULL),('FD00000001','Sales','CB00000001')",
            "INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID) VALUES ('FL00000001','offer.pdf','FD00000001'),('FL00000002','terms.doc','FD00000001')",
            "INSERT INTO ET_EMAILTEMPLATE_MASTER (ID,NAME) VALUES ('ET00000001','Quote')",
            "INSERT INTO ET_EMAILTEMPLATE_LOG (ID,EMAILTEMPLATEID,SUBJECT,[TO],MESSAGE,FLID,USERID,LOGDATE) VALUES " &
                "('L000000001','ET00000001','Offer','a@x.example','<p>Hello</p>','FL00000001,FL00000002','UR0001','2026-03-02 10:00')," &
                "('L000000002','ET00000001','Old','a@x.example','Old',NULL,'UR0001','2026-01-05 10:00')," &
                "('L000000003','ET00000001','Mia old','m@x.example','x',NULL,'UR0002','2026-02-28 23:59')," &
                "('L000000004','ET00000001','Mia new','m@x.example','x',NULL,'UR0002','2026-03-01 00:05')",
            "INSERT INTO EMAILALERTQUEUE (SRDATETIME,EMAILFROM,EMAILTO,EMAILSUBJECT,EMAILBODY,ATTACHFILEID,SENDSTATUS,ERRMSG) VALUES " &
                "('2026-03-02 09:00','dv@corp.example','b@x.example','Alert new','Body new','FL00000001','FAIL','SMTP 550')," &
                "('2026-01-05 09:00','dv@corp.example','b@x.example','Alert old','Body old',NULL,'FAIL','SMTP 421')," &
                "('2026-03-02 08:00','dv@corp.example','b@x.example','Alert sent','Body',NULL,'SENT',NULL)"}
            Exec(c, sql)
        Next
    End Sub
End Class
