Imports System.Data.SqlClient
Imports PP = ProfileProperty.ProfileProperty

<Collection("db")>
Public Class ProfilePropertyTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' The grid as its hosts (009, 012, 013) create it: on a form, for user bob, with the indexes of a file loaded.
    Friend Shared Function Open(ByVal fileId As String) As PP
        Dim f As New Form
        Dim p As New PP With {.Dock = DockStyle.Fill}
        f.Controls.Add(p)
        f.Show()
        p.clear_lkpProfile("UR0002", SqlServerFixture.ConnectionString)
        p.GetLookupData(fileId, True)
        p.AllowEdit = True
        Application.DoEvents()
        Return p
    End Function

    Friend Shared Function Values(ByVal p As PP) As String()
        Return Enumerable.Range(0, p.gvProfile.RowCount).Select(Function(i) p.gvProfile.GetRowCellValue(i, "PROPERTYVALUE").ToString).ToArray
    End Function

    ' What frmEditProfile shows and keeps when the grid's own double-click opens it.
    <Fact>
    Public Sub EditProfileLoadsSavesAndAuditsTheIndexesOfAFile()
        Dim f As New Global.ProfileProperty.frmEditProfile("FL00000001", SqlServerFixture.ConnectionString, "UR0002", 1.0)
        f.Show()
        Application.DoEvents()
        Dim p As PP = CType(f.Controls.Find("ProfProp", True)(0), PP)
        Assert.Equal("Invoice", p.lkpProfile.Text)
        Assert.Equal({"INV-0001", ""}, Values(p))
        p.gvProfile.SetRowCellValue(1, "PROPERTYVALUE", "Acme")
        CType(f.Controls.Find("btnOK", True)(0), Button).PerformClick()
        Assert.Equal(DialogResult.OK, f.DialogResult)
        Assert.Equal("Acme", SqlServerFixture.Scalar("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID='FL00000001' AND PROPERTYID='PR0002'"))
        Assert.Contains("Customer", CStr(SqlServerFixture.Scalar("SELECT REMARKS FROM AUDITEVENT WHERE FILEID='FL00000001' AND EVENT=12")))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub RefusesToSaveARequiredIndexLeftEmpty()
        Dim p As PP = Open("FL00000002")
        p.gvProfile.SetRowCellValue(0, "PROPERTYVALUE", "")
        Using b As New Boxes
            Assert.False(p.save_Property())
            Assert.Equal({Boxes.Res("Err_ReqFld")}, b.Texts)
        End Using
        Assert.Equal("INV-0002", SqlServerFixture.Scalar("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID='FL00000002'"))
    End Sub

    <Fact>
    Public Sub RefusesAValueThatFailsItsMaskOrIsNotUnique()
        Dim p As PP = Open("FL00000002")
        p.gvProfile.SetRowCellValue(0, "PROPERTYVALUE", "12")
        Using b As New Boxes
            Assert.False(p.save_Property())
            p.gvProfile.SetRowCellValue(0, "PROPERTYVALUE", "INV-0001")
            Assert.False(p.save_Property())
            Assert.Equal({"For Number Correct format is:INV-0000", Boxes.Res("Err_Uniqueval")}, b.Texts)
        End Using
        Assert.Equal("INV-0002", SqlServerFixture.Scalar("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE FILEID='FL00000002'"))
    End Sub

    ' A dynamic index takes its value from tags such as the user name and today's date.
    <Fact>
    Public Sub FillsADynamicIndexFromItsTags()
        Dim p As PP = Open("FL00000002")
        Assert.Equal("bob-" & Now.ToString("yyyy"), p.EVALUATE_DYNAMIC_INDEX(Boxes.Res("Dynamic_username") & "-" & Boxes.Res("DateFormat_YYYY"), "Text"))
    End Sub

    ' The host keeps the values of a filed document as a recent entry and later hands it back as a favourite.
    <Fact>
    Public Sub KeepsRecentIndexValuesAndFillsThemInAgain()
        Dim p As PP = Open("FL00000002")
        p.SaveToRecentList(p.dtProp)
        Dim actual As String = CStr(SqlServerFixture.Scalar("SELECT ACTUALVALUE FROM METADATA WHERE USERID='UR0002' AND FILLINGTYPE=1"))
        Assert.Equal("PR0001♠INV-0002♣PR0002♠", actual)
        Dim q As PP = Open("FL00000001")
        Dim fav As New DataTable
        fav.Columns.Add("ACTUALVALUE")
        fav.Columns.Add("PROFILEID")
        fav.Rows.Add(actual, "PF0002")
        q.Favorites = fav
        Assert.Equal({"INV-0002", ""}, Values(q))
    End Sub

    ' The import dialog (009) keeps the indexes of each document it files and copies them to the next one.
    <Fact>
    Public Sub CopiesTheIndexesOfOneImportedDocumentToAnother()
        Dim p As PP = Open("FL00000002")
        p.createDSFl_prof()
        Using b As New Boxes
            p.setFiledetailsprofiledata("/tmp/a.pdf", "a.pdf")
            p.copyProfiledata("/tmp/a.pdf", "/tmp/b.pdf")
            Assert.Empty(b.Texts)
        End Using
        Dim copied As DataRow() = p.dsFl_Prof.Tables("PROPERTIES").Select("DOCID='/tmp/b.pdf'")
        Assert.Equal({"INV-0002", ""}, copied.Select(Function(r) r("PROPERTYVALUE").ToString).ToArray)
    End Sub

    ' Three documents kept in the import dialog's data, the second with another profile; copying the first one's indexes
    ' to the second leaves the third's as they were, and the second holds the copy once, under the first one's profile.
    <Fact>
    Public Sub CopyingTheIndexesOfOneDocumentKeepsThoseOfTheOthers()
        Dim p As PP = Open("FL00000002")
        p.createDSFl_prof()
        Using b As New Boxes
            p.setFiledetailsprofiledata("/tmp/9466001.pdf", "9466001.pdf")
            p.setFiledetailsprofiledata("/tmp/9466002.pdf", "9466002.pdf")
            p.gvProfile.SetRowCellValue(1, "PROPERTYVALUE", "Acme9466")
            p.setFiledetailsprofiledata("/tmp/9466003.pdf", "9466003.pdf")
            p.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='/tmp/9466002.pdf'")(0)("PROFILEID") = "PF0144"
            p.copyProfiledata("/tmp/9466001.pdf", "/tmp/9466002.pdf")
            Assert.Empty(b.Texts)
        End Using
        Assert.Equal("PF0002", p.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='/tmp/9466002.pdf'")(0)("PROFILEID"))
        Dim props As DataTable = p.dsFl_Prof.Tables("PROPERTIES")
        Assert.Equal({"INV-0002", "Acme9466"}, props.Select("DOCID='/tmp/9466003.pdf'").Select(Function(r) r("PROPERTYVALUE").ToString).ToArray)
        Assert.Equal({"INV-0002", ""}, props.Select("DOCID='/tmp/9466002.pdf'").Select(Function(r) r("PROPERTYVALUE").ToString).ToArray)
    End Sub

    ' The import dialog (009) shows a document's kept indexes again when it is clicked, also while no profile is picked.
    <Fact>
    Public Sub ShowsTheKeptIndexesOfADocumentWhileNoProfileIsPicked()
        Dim p As PP = Open("FL00000002")
        p.createDSFl_prof()
        p.setFiledetailsprofiledata("/tmp/a.pdf", "a.pdf")
        p.DynamicFillingMode = PP.FillingMode.Manual
        p.lkpProfile.EditValue = Nothing
        Assert.True(p.getFileDetailsprofiledata("/tmp/a.pdf"))
        Assert.Equal("PF0002", p.lkpProfile.EditValue)
        Assert.Equal({"INV-0002", ""}, Values(p))
    End Sub

    ' A file renamed by its index values is marked accessed, so the Recent Files list (My Workspace) shows it.
    <Fact>
    Public Sub MarksARenamedFileAsRecentlyAccessed()
        Dim p As PP = Open("FL00000002")
        SqlServerFixture.Scalar("UPDATE CONTAINER SET FILEACCESSEDDATE=NULL WHERE FILEID='FL00000002'")
        p.UpdateRecentAccessed("FL00000002")
        Assert.IsType(Of DateTime)(SqlServerFixture.Scalar("SELECT FILEACCESSEDDATE FROM CONTAINER WHERE FILEID='FL00000002'"))
    End Sub
End Class

' Profile Invoice (Number: required, unique, mask INV-0000; Customer) with two files, and the client's registry
' values (HKCU Software\Melranex\DVSB) that the control reads.
Partial Public NotInheritable Class SqlServerFixture
    Private Sub Seed(ByVal c As SqlConnection)
        For Each sql As String In {
            "INSERT INTO USERMASTER (USERID,USERNAME,FULLNAME,EMAIL) VALUES ('UR0002','bob','Bob','bob@example.com')",
            "INSERT INTO MASK (MASKID,MASKNAME,MASKTYPE,EDITMASK,SAMPLE) VALUES ('MK0001','Invoice no','REGEX','^INV-\d{4}$','INV-0000')",
            "INSERT INTO PROFILE (PROFILEID,PROFILENAME,PROFILEDESC,ISLIVE) VALUES ('PF0002','Invoice','',0)",
            "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE,UNIQUEVAL,MASKID) VALUES ('PR0001','Number','Text',1,'MK0001')",
            "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PR0002','Customer','Text')",
            "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,REQUIREDFIELD,SEQUENCE) VALUES ('PF0002','PR0001',1,1)",
            "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,REQUIREDFIELD,SEQUENCE) VALUES ('PF0002','PR0002',0,2)",
            "INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME,FOLDERHEADER,OWNERID,SECURITYID) VALUES ('FD00000001','Invoices','0','UR0002','SE00000001')",
            "INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,OWNERID,SECURITYID,PROFID) VALUES ('FL00000001','march.pdf','FD00000001','UR0002','SE00000001','PF0002')",
            "INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,OWNERID,SECURITYID,PROFID) VALUES ('FL00000002','april.pdf','FD00000001','UR0002','SE00000001','PF0002')",
            "INSERT INTO FILEPROPERTIES (FILEID,PROPERTYID,PROPERTYVALUE) VALUES ('FL00000001','PR0001','INV-0001')",
            "INSERT INTO FILEPROPERTIES (FILEID,PROPERTYID,PROPERTYVALUE) VALUES ('FL00000002','PR0001','INV-0002')"}
            Exec(c, sql)
        Next
    End Sub

    Private Sub Started()
        SetRegistry(Microsoft.Win32.Registry.CurrentUser, "Software\Melranex\DVSB", "LNCULTURE", "en-US")
        SetRegistry(Microsoft.Win32.Registry.CurrentUser, "Software\Melranex\DVSB", "version", "test")
    End Sub
End Class
