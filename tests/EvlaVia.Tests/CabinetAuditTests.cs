using System.Collections.Generic;
using System.Net;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A cabinet made with New cabinet's "Audit Template" cleared has an audit id of its own with the
    /// events shown (View and Delete), which Properties > Audit shows as its own, also once changed there; an event in it (a rename)
    /// is recorded.</summary>
    [Collection("site")]
    public class CabinetAuditTests : SitePage
    {
        public CabinetAuditTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        [Fact]
        public void ACabinetWithItsAuditTemplateClearedHasItsOwnEvents()
        {
            LoginToExplorer();
            string form = Post("NewCabinet.aspx", Get("NewCabinet.aspx"), "__EVENTARGUMENT", "Audit");
            Post("NewCabinet.aspx", form, new Dictionary<string, string> { { "txtCabName", "Audited1182" }, { "cbAlertFrequency", "Daily" },
                { "blnAuditSettingCheck", "1" }, { "chkAudit_View", "chkAudit_View" }, { "chkAudit_Delete", "chkAudit_Delete" }, { "__EVENTARGUMENT", "Finish" } });
            string cabinet = Sql("SELECT FOLDERID FROM FOLDERSTRUCTURE WHERE FOLDERNAME = 'Audited1182'").ToString();
            Assert.Equal("01000000000000100000000000000|AT|False", Sql("SELECT A.AUDITFLG + '|' + T.TEMPTYPE + '|' + CASE WHEN T.USERTEMPLATE = 1 THEN 'True' ELSE 'False' END FROM FOLDERSTRUCTURE F INNER JOIN AUDITTEMPLATE A ON A.AUDITTEMPID = F.AUDITID INNER JOIN TEMPLATEMASTER T ON T.TEMPLATEID = F.AUDITID WHERE F.FOLDERID = '" + cabinet + "'"));
            string url = "PropertyForm.aspx?FID=" + cabinet;
            form = Post(url, Get(url), "__EVENTARGUMENT", "Audit");
            Assert.Contains("value=\"rdAudit1\" checked", form);
            // its events changed there (Rename only) stay its own
            Post(url, form, "__EVENTARGUMENT", "PerformSave##0##0##0##0", "__Page$rdAudit", "rdAudit1", "chkAudit_Rename", "chkAudit_Rename", "txtName", "Audited1182", "txtDesc", "");
            Assert.Contains("value=\"rdAudit1\" checked", Post(url, Get(url), "__EVENTARGUMENT", "Audit"));
            Assert.Equal("00000100000000000000000000000", Sql("SELECT AUDITFLG FROM AUDITTEMPLATE WHERE AUDITTEMPID = (SELECT AUDITID FROM FOLDERSTRUCTURE WHERE FOLDERID = '" + cabinet + "')"));

            url = "Rename.aspx?FID=" + WebUtility.UrlEncode(cabinet + "*false*Audited1182");
            Post(url, Get(url), new Dictionary<string, string> { { "txtRename", "Audited1182b" }, { "btnOK", "" } });
            Assert.Equal("1", Sql("SELECT COUNT(*) FROM AUDITEVENT WHERE FILEID = '" + cabinet + "' AND EVENT = 6").ToString());
        }
    }
}
