using System.Linq;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>New status's Configure opens ConfigWorkflowSecurity in the status's window; a group added
    /// there (AddSecurity's Update_GvSecurity) is in the session's list that Save stores, and the status shows it again.</summary>
    [Collection("site")]
    public class StatusSecurityTests : SitePage
    {
        public StatusSecurityTests(SiteFixture site) : base(site) { }

        [Fact]
        public void ASecuritySetThroughConfigureIsStoredAndShownAgain()
        {
            LoginToExplorer();
            string entry = Get("FlagEntry.aspx");
            Assert.Contains("_GeneralWindowNoRefresh.SetContentUrl('ConfigWorkflowSecurity.aspx')", entry);
            string icon = FreeStatusIcon(entry);   // an icon no status has
            Post("ConfigWorkflowSecurity.aspx", Get("ConfigWorkflowSecurity.aspx"), "__EVENTARGUMENT", "Update_GvSecurity##N##GR0000##Everyone##YNYNNNNNNNNN");
            Post("FlagEntry.aspx", entry, "__EVENTARGUMENT", "Save", "txtStatusName", "Secured105", "cmbFlag", icon, "chkDocSecurity", "chkDocSecurity", "rdSecurity", "0");
            object id = Sql("SELECT FLAGID FROM FLAGMASTER WHERE FLGNAME = 'Secured105'");
            Assert.Equal("YNYNNNNNNNNN", Sql("SELECT URIGHTS FROM SECURITYTEMPLATE WHERE USERID = 'GR0000' AND SECURITYID = (SELECT SECURITYTEMPLATEID FROM FLAGMASTER WHERE FLAGID = " + id + ")"));
            Get("FlagEntry.aspx?FLAGID=" + id);
            Assert.Matches("data-key=\"GR0000\".*Everyone", Regex.Replace(Get("ConfigWorkflowSecurity.aspx"), "\\s+", " "));
        }
    }
}
