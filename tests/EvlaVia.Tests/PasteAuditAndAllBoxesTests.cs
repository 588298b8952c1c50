using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A move or a copy pasted in the explorer reaches the audit trail as the item's audit decides; the
    /// Audit and Alerts "All" boxes of New cabinet and Properties tick every event box of their tab.</summary>
    [Collection("site")]
    public class PasteAuditAndAllBoxesTests : SitePage
    {
        public PasteAuditAndAllBoxesTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        /// <summary>Main's Paste of the file, cut or copied (OP) from folder FROM, into folder TO; the events recorded on the file.</summary>
        string Paste(string main, string op, string file, string from, string to)
        {
            Post("Main.aspx", main, "__EVENTTARGET", "GrdMain", "__EVENTARGUMENT", "CutCopyFileFolderList##" + op + "##" + file + "##" + to + "####" + from, "TreeMain", to + "|0|0");
            return Sql("SELECT ISNULL(CONVERT(VARCHAR(5), MIN(EVENT)), '') + ',' + CONVERT(VARCHAR(5), COUNT(*)) FROM AUDITEVENT WHERE FILEID = '" + file + "'").ToString();
        }

        [Fact]
        public void AMoveOrACopyIsRecordedAsTheItemsAuditSays()
        {
            string main = LoginToExplorer();
            // the default template (Track Movements) records a move, not a copy
            string plain = Cabinet("Plain1271", "chkAuditTemplate", "chkAuditTemplate", "cmbAudit", "AT00000000");
            string own = Cabinet("Own1271", "blnAuditSettingCheck", "1", "chkAudit_Copy", "chkAudit_Copy");
            string file = Upload("UploadFile.aspx?FolderID=" + plain, "plain1271.txt", "plain");
            Assert.Equal("7,1", Paste(main, "CUT", file, plain, own));
            Assert.Equal("7,1", Paste(main, "COPY", file, own, plain));
            // a cabinet of its own with Copy ticked records a copy
            file = Upload("UploadFile.aspx?FolderID=" + own, "own1271.txt", "own");
            Assert.Equal("4,1", Paste(main, "COPY", file, own, plain));
        }

        [Fact]
        public void TheAllBoxesTickEveryEventOfTheirTab()
        {
            LoginToExplorer();
            Assert.Contains("{ chkAuditAll_I: 'chkAudit_', chkAlert_Checkall_I: 'chkAlert_' }", Get("NewCabinet.aspx"));
            Assert.Contains("{ chkAuditAll_I: 'chkAudit_', chkAlert_CheckAll_I: 'chkAlert_' }", Get("PropertyForm.aspx?FID=FD00000001"));
        }
    }
}
