using System.Collections.Generic;
using System.Linq;
using System.Net;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Properties > Alerts stores a new alert (OK), shows it read-only and deletes it ("Delete alert"); an
    /// alert New cabinet stored with no time opens; Delete and Delete from recycle bin are read and written at their places.</summary>
    [Collection("site")]
    public class AlertTests : SitePage
    {
        public AlertTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        static string[] Ticked(string html, string prefix) =>
            Regex.Matches(html, "id=\"(" + prefix + "_\\w+)_I\"[^>]*checked").Cast<Match>().Select(m => m.Groups[1].Value).ToArray();

        /// <summary>ADMIN with an address and e-mail alerts on (the Alerts tab offers a new alert), logged in; a new cabinet's id.</summary>
        new string Cabinet(string name, params string[] values)
        {
            Sql("UPDATE USERMASTER SET EMAIL = 'admin@corp.org' WHERE USERID = 'UR0001'");
            Sql("UPDATE SERVERSETTINGS SET TAGVAL = 'True' WHERE TAGNAME IN ('ENABLEEMAILALERT', 'CLIENTSIDEALERT')");
            LoginToExplorer();
            var post = new Dictionary<string, string> { { "txtCabName", name }, { "cbAlertFrequency", "Daily" }, { "__EVENTARGUMENT", "Finish" } };
            for (int i = 0; i < values.Length; i += 2) post[values[i]] = values[i + 1];
            Post("NewCabinet.aspx", Get("NewCabinet.aspx"), post);
            return Sql("SELECT FOLDERID FROM FOLDERSTRUCTURE WHERE FOLDERNAME = '" + name + "'").ToString();
        }

        void Restore()
        {
            Sql("UPDATE USERMASTER SET EMAIL = NULL WHERE USERID = 'UR0001'");
            Sql("UPDATE SERVERSETTINGS SET TAGVAL = 'False' WHERE TAGNAME IN ('ENABLEEMAILALERT', 'CLIENTSIDEALERT')");
        }

        [Fact]
        public void ANewAlertIsStoredShownAndDeleted()
        {
            try
            {
                string cabinet = Cabinet("Watched1211"), url = "PropertyForm.aspx?FID=" + cabinet;
                Post(url, Post(url, Get(url), "__EVENTARGUMENT", "Alerts"), "__EVENTARGUMENT", "PerformSave##0##0##0##0", "txtName", "Watched1211", "txtDesc", "",
                    "txtEmailAlertName", "Renames", "txtUserEmail", "admin@corp.org", "chkAlert_Rename", "chkAlert_Rename", "chkAlert_Delete", "chkAlert_Delete",
                    "cmbNotifyType", "Daily", "cmbAlertTime", "09:30");
                Assert.Equal("00000100000000100000000000000|Daily|Renames", Sql("SELECT S.ALERTFLG + '|' + F.FREQUENCYTYPE + '|' + F.EMAILALERTNAME FROM EMAILALERTSETTINGS S INNER JOIN EMAILALERTFREQUENCY F ON F.EMAILALERTID = S.EMAILALERTID WHERE S.FILEFOLDERID = '" + cabinet + "'"));
                string form = Post(url, Get(url), "__EVENTARGUMENT", "Alerts");
                Assert.Equal(new[] { "chkAlert_Rename", "chkAlert_Delete" }, Ticked(form, "chkAlert"));

                string rename = "Rename.aspx?FID=" + WebUtility.UrlEncode(cabinet + "*false*Watched1211");
                Post(rename, Get(rename), new Dictionary<string, string> { { "txtRename", "Watched1211b" }, { "btnOK", "" } });
                Assert.Equal("Renamed", Sql("SELECT E.EVENT FROM EMAILALERTEVENTS E INNER JOIN EMAILALERTSETTINGS S ON S.EMAILALERTID = E.EMAILALERTID WHERE S.FILEFOLDERID = '" + cabinet + "'"));

                // Delete alert posts the alert's id; the tab is then ready for a new one
                form = Post(url, form, "__EVENTARGUMENT", "DelAlerts##" + Field(form, "hdnEmailAlertName"));
                Assert.Equal(0, (int)Sql("SELECT COUNT(*) FROM EMAILALERTSETTINGS WHERE FILEFOLDERID = '" + cabinet + "'"));
                Assert.Equal(0, (int)Sql("SELECT COUNT(*) FROM EMAILALERTEVENTS WHERE EMAILALERTID = '" + Field(form, "hdnEmailAlertName") + "'"));   // its queue goes with it
                Assert.Empty(Ticked(form, "chkAlert"));
            }
            finally { Restore(); }
        }

        [Fact]
        public void AnAlertWithNoTimeOpensAndDeleteIsReadAtItsPlace()
        {
            try
            {
                // New cabinet: an alert of Delete only, with no time, and audit events of its own
                string cabinet = Cabinet("Timeless1211", "blnEmailAlertSettingCheck", "1", "chkAlert_Delete", "chkAlert_Delete", "teAlert_at", "", "blnAuditSettingCheck", "1");
                string url = "PropertyForm.aspx?FID=" + cabinet, form = Post(url, Get(url), "__EVENTARGUMENT", "Alerts");
                Assert.DoesNotContain("DateTime", form);
                Assert.Equal(new[] { "chkAlert_Delete" }, Ticked(form, "chkAlert"));

                // its own audit events saved with Delete only: written and read again at Delete's place
                form = Post(url, Get(url), "__EVENTARGUMENT", "Audit");
                Post(url, form, "__EVENTARGUMENT", "PerformSave##0##0##0##0", "__Page$rdAudit", "rdAudit1", "chkAudit_Delete", "chkAudit_Delete", "txtName", "Timeless1211", "txtDesc", "");
                Assert.Equal("00000000000000100000000000000", Sql("SELECT AUDITFLG FROM AUDITTEMPLATE WHERE AUDITTEMPID = (SELECT AUDITID FROM FOLDERSTRUCTURE WHERE FOLDERID = '" + cabinet + "')"));
                Assert.Equal(new[] { "chkAudit_Delete" }, Ticked(Post(url, Get(url), "__EVENTARGUMENT", "Audit"), "chkAudit"));

                // New cabinet: a template of Delete only, chosen in its list, shows Delete ticked
                Sql("EXEC NEWAUDITTEMPLATE 'Deletes1211', '', 1, 0, '00000000000000100000000000000', 'UR0001'");
                string template = Sql("SELECT TEMPLATEID FROM TEMPLATEMASTER WHERE TEMPNAME = 'Deletes1211'").ToString();
                form = Post("NewCabinet.aspx", Get("NewCabinet.aspx"), "__EVENTARGUMENT", "refresh_cmbaudit", "cmbAudit", template);
                Assert.Contains("chkAudit_Delete", Ticked(form, "chkAudit"));
                Assert.DoesNotContain("chkAudit_DeleteRecycleBin", Ticked(form, "chkAudit"));
            }
            finally { Restore(); Sql("DELETE FROM TEMPLATEMASTER WHERE TEMPNAME = 'Deletes1211'"); }
        }
    }
}
