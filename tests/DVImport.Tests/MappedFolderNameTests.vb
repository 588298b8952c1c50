' Gives profile PR0001 a file-name mapping built from a new text index and sends a folder to the
' import dialog. The test then sets that index on the folder and checks both the name the dialog's
' list shows and the folder name filed in the database. The configuration rows are inserted first
' and removed in the Finally block, together with every row the import writes, so the shared
' database is left as before even when an assertion fails. The list name is read inside the dialog
' handler, before Import is clicked.
Imports System.Reflection
Imports DevExpress.XtraEditors
Imports DVImport

' A folder's name made by the destination profile's file-name mapping, in a profile with extended (dependent) indexes.
<Collection("db")>
Public Class MappedFolderNameTests
    ' The folder Scans9464001 (one file) sent to the import dialog; destination Invoices, profile General, whose name
    ' mapping is its index Box and which has an extended-index row; the folder selected and Box set to Box9464002: the
    ' list names the folder Box9464002; Import: the folder is filed as Box9464002, with its file in it.
    <Fact>
    Public Sub AFolderRenamedByTheNameMappingIsFiledUnderItsNewName()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "DVImport.Tests", Guid.NewGuid.ToString("N"))
        Dim folder As String = Path.Combine(dir, "Scans9464001")
        Directory.CreateDirectory(folder)
        File.WriteAllText(Path.Combine(folder, "page9464002.txt"), "page")
        ' The new index Box; the ids containing 9464 let the cleanup below delete exactly these
        ' rows.
        SqlServerFixture.Scalar("INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PP9464','Box','TEXT')")
        SqlServerFixture.Scalar("INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,ORDERNO,SEQUENCE) VALUES ('PR0001','PP9464',3,3)")
        ' An FLNAME mapping whose format is the index id PP9464 and whose name is the template
        ' <<Box>>, so the folder name comes from Box's value.
        SqlServerFixture.Scalar("INSERT INTO PROFILEPROPMAPPING (MAPID,PROFILEID,MAPPEDTO,FORMAT,FORMATNAME) VALUES (9464001,'PR0001','FLNAME','PP9464','<<Box>>')")
        ' An extended-index row for PR0001 that lists PP9464 with DEPENDENTON PP9465, giving the
        ' profile the dependent-index case under test.
        SqlServerFixture.Scalar("INSERT INTO EXT_PROFILE_DETAIL (ID,PROFILEID,PROPERTYIDS,DEPENDENTON) VALUES (9464001,'PR0001','PP9464','PP9465')")
        Dim shown As String = Nothing
        Try
            MainModule.Main(New String(0) {})
            Using bx As New Boxes
                bx.On(Of frmAddFileFolder)(Sub(f)
                                               Using b As New Boxes
                                                   b.On(Sub(ov As OpenVault.frmOpenvault) VaultUser.Pick(ov, {"Main", "Invoices"}))
                                                   GetType(frmAddFileFolder).GetMethod("cmdPath_ButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(f, {f.cmdPath, Nothing})
                                               End Using
                                               Boxes.Find(Of LookUpEdit)(f, "lkpProfile").EditValue = "PR0001"
                                               f.trvAdd.FocusedNode = f.trvAdd.FindNodeByFieldValue("PATH", folder)
                                               Dim gv = f.PropProf.gvProfile
                                               gv.FocusedRowHandle = gv.LocateByValue("PROPERTYID", "PP9464")
                                               gv.SetRowCellValue(gv.FocusedRowHandle, "PROPERTYVALUE", "Box9464002")
                                               ' SOURCE rows are found by their primary key, the
                                               ' path; NAME holds the name the list shows, so
                                               ' Box9464002 here means the mapping renamed the
                                               ' folder before import.
                                               shown = CStr(f.dsTree.Tables("SOURCE").Rows.Find(folder)("NAME"))
                                               f.cmdImport.PerformClick()
                                           End Sub)
                Call New clsIPC().MessageParse("SENDTODVSB?" & folder)
            End Using
            Assert.Equal("Box9464002", shown)
            ' Joining CONTAINER to FOLDERSTRUCTURE yields folder and file name as one string, e.g.
            ' Box9464002|page9464002.txt when the file sits in the renamed folder.
            Assert.Equal("Box9464002|page9464002.txt", CStr(SqlServerFixture.Scalar("SELECT F.FOLDERNAME + '|' + C.FILENAME FROM CONTAINER C INNER JOIN FOLDERSTRUCTURE F ON F.FOLDERID = C.FOLDERID WHERE C.FILENAME = 'page9464002.txt'")))
        Finally
            ' Dependent rows go before the rows they refer to: file and folder properties, then
            ' files and folders, then the extended row, mapping and index configuration.
            SqlServerFixture.Scalar("DELETE FROM FILEPROPERTIES WHERE FILEID IN (SELECT FILEID FROM CONTAINER WHERE FILENAME = 'page9464002.txt')")
            SqlServerFixture.Scalar("DELETE FROM CONTAINER WHERE FILENAME = 'page9464002.txt'")
            ' Both folder names are listed so the folder's rows go whether or not the rename took
            ' effect.
            SqlServerFixture.Scalar("DELETE FROM FOLDERPROPERTIES WHERE FOLDERID IN (SELECT FOLDERID FROM FOLDERSTRUCTURE WHERE FOLDERNAME IN ('Box9464002','Scans9464001'))")
            SqlServerFixture.Scalar("DELETE FROM FOLDERSTRUCTURE WHERE FOLDERNAME IN ('Box9464002','Scans9464001')")
            SqlServerFixture.Scalar("DELETE FROM EXT_PROFILE_DETAIL WHERE ID = 9464001")
            SqlServerFixture.Scalar("DELETE FROM PROFILEPROPMAPPING WHERE MAPID = 9464001")
            SqlServerFixture.Scalar("DELETE FROM FILEPROPERTIES WHERE PROPERTYID = 'PP9464'")
            SqlServerFixture.Scalar("DELETE FROM FOLDERPROPERTIES WHERE PROPERTYID = 'PP9464'")
            SqlServerFixture.Scalar("DELETE FROM PROFILEPROPERTIES WHERE PROPERTYID = 'PP9464'")
            SqlServerFixture.Scalar("DELETE FROM PROPERTIES WHERE PROPERTYID = 'PP9464'")
        End Try
    End Sub
End Class
