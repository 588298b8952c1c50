using System.Collections.Generic;
using System.Net;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>An item's audit template decides which of its events the audit trail records; New cabinet's
    /// "Audit Template" tick, set again, posts auditChecked.</summary>
    [Collection("site")]
    public class AuditTemplateTests : SitePage
    {
        public AuditTemplateTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        /// <summary>The first and last event recorded on ID, and how many.</summary>
        string Events(string id) => Sql("SELECT CONVERT(VARCHAR(5), MIN(EVENT)) + ',' + CONVERT(VARCHAR(5), MAX(EVENT)) + ',' + CONVERT(VARCHAR(5), COUNT(*)) FROM AUDITEVENT WHERE FILEID = '" + id + "'").ToString();

        [Fact]
        public void TheAuditTemplateDecidesWhichEventsAreRecorded()
        {
            LoginToExplorer();
            Assert.Contains("auditChecked", Get("NewCabinet.aspx"));
            // own events Import and Delete: a file's import and delete are recorded, its rename is not
            string own = Cabinet("Own1241", "blnAuditSettingCheck", "1", "chkAudit_ImportScan", "chkAudit_ImportScan", "chkAudit_Delete", "chkAudit_Delete");
            string file = Upload("UploadFile.aspx?FolderID=" + own, "own1241.txt", "own");
            string rename = "Rename.aspx?FID=" + WebUtility.UrlEncode(file + "*false*own1241.txt");
            Post(rename, Get(rename), new Dictionary<string, string> { { "txtRename", "own1241b.txt" }, { "btnOK", "" } });
            Sql("EXEC ADDAUDITEVENT '" + file + "', 'UR0001', 15");
            Assert.Equal("own1241b.txt", Sql("SELECT FILENAME FROM CONTAINER WHERE FILEID = '" + file + "'"));
            Assert.Equal("3,15,2", Events(file));

            // the default template (Track Movements): a delete is recorded, an import or a view is not
            string plain = Cabinet("Plain1241", "chkAuditTemplate", "chkAuditTemplate", "cmbAudit", "AT00000000");
            file = Upload("UploadFile.aspx?FolderID=" + plain, "plain1241.txt", "plain");
            Sql("EXEC ADDAUDITEVENT '" + file + "', 'UR0001', 2 EXEC ADDAUDITEVENT '" + file + "', 'UR0001', 15");
            Assert.Equal("15,15,1", Events(file));

            // Properties > Audit's own events for that cabinet leave the default template as it was
            string url = "PropertyForm.aspx?FID=" + plain;
            Post(url, Post(url, Get(url), "__EVENTARGUMENT", "Audit"), "__EVENTARGUMENT", "PerformSave##0##0##0##0", "__Page$rdAudit", "rdAudit1",
                "chkAudit_Rename", "chkAudit_Rename", "txtName", "Plain1241", "txtDesc", "");
            Assert.Equal("00000010000110111101001000000", Sql("SELECT AUDITFLG FROM AUDITTEMPLATE WHERE AUDITTEMPID = 'AT00000000'"));
            Assert.Equal("00000100000000000000000000000", Sql("SELECT AUDITFLG FROM AUDITTEMPLATE WHERE AUDITTEMPID = (SELECT AUDITID FROM FOLDERSTRUCTURE WHERE FOLDERID = '" + plain + "')"));
        }
    }
}
