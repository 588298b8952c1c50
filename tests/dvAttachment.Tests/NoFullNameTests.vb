Imports Attachment = dvAttachment.dvAttachment

Partial Public Class dvAttachmentTests
    ' Setup gives the administrator no full name: ticking such a user in the picker adds him.
    <Fact>
    Public Sub UserWithoutFullNameIsAdded()
        SqlServerFixture.Scalar("INSERT INTO USERMASTER (USERID,USERNAME,DELFLAG) VALUES ('UR0009','root','1')")
        Try
            Dim c As Attachment = Users()
            Pick(c, True, "UR0009")
            Assert.Equal("UR0009", c.GetItemList)
            c.ParentForm.Dispose()
        Finally
            SqlServerFixture.Scalar("DELETE FROM USERMASTER WHERE USERID='UR0009'")
        End Try
    End Sub
End Class
