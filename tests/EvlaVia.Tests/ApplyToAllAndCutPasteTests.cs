/*
 * Drives the import page and the explorer's cut and paste through form posts, then checks the rows
 * they leave in the database. Each test seeds its profile, properties and folders with SQL, logs
 * in to the explorer, and chains posts: every post after the first takes the form returned by the
 * one before. Uploads return the IDs that the later posts and the SQL checks use.
 */
using System.Linq;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Import > Files' Apply to all with a profile gives every file the panel's values (the first
    /// version's note: "Original file"); files and a folder cut from a folder are pasted into another by the grid's
    /// callback, as Main's script sends it.</summary>
    [Collection("site")]
    public class ApplyToAllAndCutPasteTests : SitePage
    {
        public ApplyToAllAndCutPasteTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        /// <summary>
        /// The shared column list of the folder inserts; each caller appends one VALUES tuple in
        /// this order. FOLDERHEADER holds the parent folder's ID, or '0' for a cabinet, and
        /// HASCHILD is 1 only on the folders given children here.
        /// </summary>
        const string Folder = "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ";

        [Fact]
        public void ApplyToAllWithAProfileGivesEveryFileThePanelsValues()
        {
            // a folder, and the profile Bill87 of two text indexes
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC) VALUES ('PF0885', 'Bill87', 'Bills')");
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE, PROPERTYDESC) VALUES ('PR0885', 'Vendor87', 'Text', 'Vendor')");
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE, PROPERTYDESC) VALUES ('PR0886', 'Region87', 'Text', 'Region')");
            Sql("INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, REQUIREDFIELD, SEQUENCE) VALUES ('PF0885', 'PR0885', 1, 0, 1)");
            Sql("INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, REQUIREDFIELD, SEQUENCE) VALUES ('PF0885', 'PR0886', 2, 0, 2)");
            Sql(Folder + "('FD00000885', 'Bills 87', '0', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            LoginToExplorer();
            const string url = "ImportFileEx.aspx?FDID=FD00000885";
            // The AttachFiles callback gets the IDs returned by two uploads to FileUpload.ashx,
            // joined by ♠, and attaches both files to the import.
            string form = Post(url, Get(url), "__EVENTARGUMENT", "AttachFiles##" + Upload("FileUpload.ashx", "may87.txt", "May") + "♠" + Upload("FileUpload.ashx", "aug87.txt", "Aug"));
            // Choosing the profile as the event target makes the page build the property grid,
            // whose fields the later posts fill.
            form = Post(url, form, "__EVENTTARGET", "DDLProfiles", "DDLProfiles", "PF0885");
            // The grid rows ctl01 and ctl02 line up with ORDERNO 1 and 2, so Acme goes to PR0885
            // and North to PR0886, as the final check expects.
            string[] panel = { "DDLProfiles", "PF0885", "TxtDescription", "Bills", "GrdProfileProps$ctl01$TxtPropValue", "Acme", "GrdProfileProps$ctl02$TxtPropValue", "North" };
            form = Post(url, form, new[] { "btnApplytoAll", "Apply to all" }.Concat(panel).ToArray());
            Assert.DoesNotContain("Value cannot be null", form);
            // The ValidateProfileProperties callback is sent with the same panel fields, and the
            // checks below read the rows left after it.
            Post(url, form, new[] { "__EVENTARGUMENT", "ValidateProfileProperties" }.Concat(panel).ToArray());
            // aug87.txt is the second attachment, so this shows the values reached a file besides
            // the first. Joining with | lets one scalar query check two columns.
            Assert.Equal("Bills|Original file", Sql("SELECT FILEDESC + '|' + VERSIONNOTE FROM CONTAINER WHERE FILENAME = 'aug87.txt'"));
            Assert.Equal("Acme|North", Sql("SELECT V.PROPERTYVALUE + '|' + R.PROPERTYVALUE FROM CONTAINER C INNER JOIN FILEPROPERTIES V ON V.FILEID = C.FILEID AND V.PROPERTYID = 'PR0885' "
                + "INNER JOIN FILEPROPERTIES R ON R.FILEID = C.FILEID AND R.PROPERTYID = 'PR0886' WHERE C.FILENAME = 'aug87.txt'"));
        }

        [Fact]
        public void ApplyToAllFromTheSecondFileKeepsItsUniqueValue()
        {
            // the profile Permit9473 of one unique text index, and three files: the second is clicked, given a permit number, Apply to all
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC) VALUES ('PF9473', 'Permit9473', 'Permits')");
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE, PROPERTYDESC, UNIQUEVAL) VALUES ('PR9473', 'PermitNo9473', 'Text', 'Permit number', 1)");
            Sql("INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, REQUIREDFIELD, SEQUENCE) VALUES ('PF9473', 'PR9473', 1, 0, 1)");
            Sql(Folder + "('FD09473000', 'Permits 9473', '0', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            LoginToExplorer();
            const string url = "ImportFileEx.aspx?FDID=FD09473000";
            string form = Post(url, Get(url), "__EVENTARGUMENT", "AttachFiles##" + Upload("FileUpload.ashx", "a9473.txt", "A") + "♠" + Upload("FileUpload.ashx", "b9473.txt", "B") + "♠" + Upload("FileUpload.ashx", "c9473.txt", "C"));
            form = Post(url, form, "__EVENTTARGET", "DDLProfiles", "DDLProfiles", "PF9473");
            // Row 0 is a9473.txt, and row 1, clicked next, is b9473.txt, the file whose value the
            // panel then edits.
            form = Post(url, form, "__EVENTARGUMENT", "SelectFile", "GrdAttachments$FocusedRow", "0", "DDLProfiles", "PF9473");
            form = Post(url, form, "__EVENTARGUMENT", "SelectFile", "GrdAttachments$FocusedRow", "1", "DDLProfiles", "PF9473");
            form = Post(url, form, "btnApplytoAll", "Apply to all", "DDLProfiles", "PF9473", "GrdProfileProps$ctl01$TxtPropValue", "P-9473");
            // The pattern needs value before name in the same tag; the $ signs are escaped for the
            // regex.
            Assert.Matches("value=\"P-9473\"[^>]*name=\"GrdProfileProps\\$ctl01\\$TxtPropValue\"", form);   // the panel shows the second file's value still
            Post(url, form, "__EVENTARGUMENT", "ValidateProfileProperties", "DDLProfiles", "PF9473", "GrdProfileProps$ctl01$TxtPropValue", "P-9473");
            Assert.Equal("P-9473", Sql("SELECT P.PROPERTYVALUE FROM CONTAINER C INNER JOIN FILEPROPERTIES P ON P.FILEID = C.FILEID AND P.PROPERTYID = 'PR9473' WHERE C.FILENAME = 'b9473.txt'"));
            // No other file holds the value: with a unique index, Apply to all from the second
            // file must leave the other two files without it.
            Assert.Equal(0, (int)Sql("SELECT COUNT(*) FROM CONTAINER C INNER JOIN FILEPROPERTIES P ON P.FILEID = C.FILEID AND P.PROPERTYID = 'PR9473' WHERE C.FILENAME <> 'b9473.txt' AND P.PROPERTYVALUE = 'P-9473'"));
        }

        [Fact]
        public void TwoFilesAndAFolderCutFromAFolderArePastedIntoAnother()
        {
            // a cabinet with the folders From 87 (two files and the folder Sub 87) and To 87
            Sql(Folder + "('FD00000890', 'Cabinet 87', '0', GETDATE(), GETDATE(), 'UR0001', 1, 1, 'N')");
            Sql(Folder + "('FD00000891', 'From 87', 'FD00000890', GETDATE(), GETDATE(), 'UR0001', 1, 1, 'N')");
            Sql(Folder + "('FD00000892', 'To 87', 'FD00000890', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            Sql(Folder + "('FD00000893', 'Sub 87', 'FD00000891', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            string main = LoginToExplorer();
            // UploadFile.aspx returns each new file's ID, which is used in the callback and in the
            // SQL checks.
            string a = Upload("UploadFile.aspx?FolderID=FD00000891", "one87.txt", "one"), b = Upload("UploadFile.aspx?FolderID=FD00000891", "two87.txt", "two");
            // Cut on the marked rows, Paste on To 87 right-clicked in the tree (the grid's callback, the tree's folder posted)
            string page = Post("Main.aspx", main, "__EVENTTARGET", "GrdMain", "__EVENTARGUMENT", "CutCopyFileFolderList##CUT##" + a + "," + b + ",FD00000893##FD00000892####FD00000891",
                "TreeMain", "FD00000892|FD00000890|0");
            // The callback argument above splits on ## into the action, CUT, the three cut items,
            // the target FD00000892, an empty field and the source FD00000891. Both files must now
            // have the target as their FOLDERID.
            Assert.Equal(2, (int)Sql("SELECT COUNT(*) FROM CONTAINER WHERE FOLDERID = 'FD00000892' AND FILEID IN ('" + a + "', '" + b + "')"));
            // The cut folder moves by taking the target as its parent in FOLDERHEADER.
            Assert.Equal("FD00000892", Sql("SELECT FOLDERHEADER FROM FOLDERSTRUCTURE WHERE FOLDERID = 'FD00000893'"));
            Assert.Contains(">two87.txt<", page);   // To 87 listed with them
        }
    }
}
