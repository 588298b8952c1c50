/*
 * Covers two routes that start workflows when a document is filed. Import > Files attaches two
 * uploads, applies the panel's fields to all, then files them with the first file's description
 * changed; each file must keep its own fields and get one instance of the chosen workflow. In
 * Properties, a profile set on a document with Apply and then OK must be stored and must start its
 * triggered workflow once, though the save runs twice.
 */
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Import > Files files a file with no profile with the panel's description, notes, flag and
    /// workflow ("Apply to all" too); a profile given to a file in Properties starts the workflow it triggers, once.</summary>
    [Collection("site")]
    public class ImportAndProfileWorkflowTests : SitePage
    {
        public ImportAndProfileWorkflowTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        [Fact]
        public void FilesImportedWithNoProfileKeepThePanelsFieldsAndStartTheWorkflowPicked()
        {
            // a cabinet with no profile, a flag and a workflow open to every profile
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00007601', 'Summer 76', '0', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            // 7601 is the value cmbFlag posts and the FLAGID the assert reads back.
            Sql("INSERT INTO FLAGMASTER (FLAGID, FLGNAME, FLAGIMAGEID) VALUES (7601, 'Urgent 76', 1)");
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, CREATEDBY, MANAGERS, ISVALID) VALUES ('WF00007601', 'Review76', 'UR0001', 'UR0001', 1)");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, PARTICIPANTS, DUEBY, DUETIME) VALUES ('SI00007601', 'WF00007601', 1, 'Review', 'UR0001', 1, '00:00')");
            LoginToExplorer();
            const string url = "ImportFileEx.aspx?FDID=FD00007601";
            // Each Upload result is joined into one AttachFiles argument with ♠ between files, so
            // both files reach the list in one post-back.
            string form = Post(url, Get(url), "__EVENTARGUMENT", "AttachFiles##" + Upload("FileUpload.ashx", "june76.txt", "June") + "♠" + Upload("FileUpload.ashx", "july76.txt", "July"));
            // "Apply to all" gives both the panel's fields; the selected file (the first) is then described on its own
            form = Post(url, form, "btnApplytoAll", "Apply to all", "TxtDescription", "Summer", "txtNotes", "quarterly", "cmbFlag", "7601", "DDLWF", "WF00007601");
            // The reply must not carry the text of a null-reference error from Apply to all.
            Assert.DoesNotContain("Object reference", form);
            // This post still carries the notes, flag and workflow, but its description is June
            // invoice. The first file takes that description, while the second keeps Summer from
            // Apply to all.
            Post(url, form, "__EVENTARGUMENT", "ValidateProfileProperties", "TxtDescription", "June invoice", "txtNotes", "quarterly", "cmbFlag", "7601", "DDLWF", "WF00007601");

            Assert.Equal("June invoice", Sql("SELECT FILEDESC FROM CONTAINER WHERE FILENAME = 'june76.txt'"));
            Assert.Equal("Summer|quarterly|7601", Sql("SELECT FILEDESC + '|' + NOTES + '|' + CONVERT(VARCHAR(10), FLAGID) FROM CONTAINER WHERE FILENAME = 'july76.txt'"));
            // Joining DOCIDS to FILEID within this folder counts one instance per filed file, so 2
            // means each file started the workflow.
            Assert.Equal("2", Sql("SELECT COUNT(*) FROM WFINSTANCEMASTER W INNER JOIN CONTAINER C ON C.FILEID = W.DOCIDS WHERE W.WFID = 'WF00007601' AND C.FOLDERID = 'FD00007601'").ToString());
        }

        [Fact]
        public void AProfileGivenInPropertiesStartsTheWorkflowItTriggersOnce()
        {
            // a document with no profile, and a workflow that the profile Invoice76 triggers
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC) VALUES ('PF7602', 'Invoice76', 'Invoices')");
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE, PROPERTYDESC) VALUES ('PR7602', 'Vendor76', 'Text', 'Vendor')");
            Sql("INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, ORDERNO, REQUIREDFIELD, SEQUENCE) VALUES ('PF7602', 'PR7602', 1, 0, 1)");
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00007602', 'Bills 76', '0', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('FL00007602', 'bill76.txt', 'Bill', 'FD00007602', GETDATE(), GETDATE(), 'UR0001', 4, 1, 1, 0x62696C6C, 'N')");
            // PROFILETRIGGER names PF7602, the profile the form sets, and AVAILABLEPROFILES lists
            // it too.
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, CREATEDBY, MANAGERS, ISVALID, PROFILETRIGGER, AVAILABLEPROFILES) VALUES ('WF00007602', 'Approve76', 'UR0001', 'UR0001', 1, 'PF7602', 'PF7602')");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, PARTICIPANTS, DUEBY, DUETIME) VALUES ('SI00007602', 'WF00007602', 1, 'Approve', 'UR0001', 1, '00:00')");
            LoginToExplorer();
            const string url = "PropertyForm.aspx?FID=FL00007602";
            // The inner post opens the Indexes tab; the outer one loads PF7602's properties into
            // the form.
            string form = Post(url, Post(url, Get(url), "__EVENTARGUMENT", "Indexes"), "__EVENTARGUMENT", "Fill_ProfileProperty##PF7602", "cmbProfile", "PF7602");
            // Apply, then OK: no value typed
            form = Post(url, form, "__EVENTARGUMENT", "PerformSave##0##0##1##0", "cmbProfile", "PF7602", "txtName", "bill76.txt", "txtDesc", "Bill");
            Post(url, form, "__EVENTARGUMENT", "PerformSave##0##0##0##0", "cmbProfile", "PF7602", "txtName", "bill76.txt", "txtDesc", "Bill");
            Assert.Equal("PF7602", Sql("SELECT PROFID FROM CONTAINER WHERE FILEID = 'FL00007602'"));
            // A count of one shows the second save did not start the workflow again.
            Assert.Equal("1", Sql("SELECT COUNT(*) FROM WFINSTANCEMASTER WHERE WFID = 'WF00007602' AND DOCIDS = 'FL00007602'").ToString());
        }
    }
}
