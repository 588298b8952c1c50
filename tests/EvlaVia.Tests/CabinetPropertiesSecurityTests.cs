/*
 * Creates a cabinet through New cabinet without opening its Security step, then drives the
 * Security tab of PropertyForm.aspx through a chain of post-backs. Each Post is given the form
 * returned by the one before, so the steps must run in this order. The database is read after each
 * save to check that the rights land under the security id the cabinet was created with, both when
 * a user is edited and when that user is removed.
 */
using System.Collections.Generic;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A cabinet made with New cabinet (its Security part not opened) opens in Properties > Security
    /// as its own rights (Custom), and a user edited and then removed there is saved in its own id.</summary>
    [Collection("site")]
    public class CabinetPropertiesSecurityTests : SitePage
    {
        public CabinetPropertiesSecurityTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        [Fact]
        public void ANewCabinetsRightsOpenAsItsOwnAndAreEdited()
        {
            LoginToExplorer();
            Post("NewCabinet.aspx", Get("NewCabinet.aspx"), new Dictionary<string, string> { { "txtCabName", "Own1181" },
                { "cbAlertFrequency", "Daily" }, { "__EVENTARGUMENT", "Finish" } });
            string cabinet = Sql("SELECT FOLDERID FROM FOLDERSTRUCTURE WHERE FOLDERNAME = 'Own1181'").ToString();
            // The security id is captured before any edit so later asserts can show that saves
            // reuse this id and do not make a new one.
            string own = Sql("SELECT SECURITYID FROM FOLDERSTRUCTURE WHERE FOLDERID = '" + cabinet + "'").ToString();
            string url = "PropertyForm.aspx?FID=" + cabinet;
            string form = Post(url, Get(url), "__EVENTARGUMENT", "Security");
            Assert.Contains("value=\"rdSecurity1\" checked", form);
            // Two updates for UR0002 are posted before the save, an N one and then an E one with a
            // different rights string; only the second string is expected in the database
            // afterwards.
            form = Post(url, form, "__EVENTARGUMENT", "Update_GvSecurity##N##UR0002##CLERK##YNNNNNNNNNNN", "__Page$rdSecurity", "rdSecurity1");
            form = Post(url, form, "__EVENTARGUMENT", "Update_GvSecurity##E##UR0002##CLERK##YYYNNNNNNNNN", "__Page$rdSecurity", "rdSecurity1");
            Post(url, form, "__EVENTARGUMENT", "PerformSave##0##0##0##0", "__Page$rdSecurity", "rdSecurity1", "txtName", "Own1181", "txtDesc", "");
            // The subquery finds UR0002's rights row under the folder's current SECURITYID, and
            // the result joins the two, e.g. own + "|YYYNNNNNNNNN", so one string checks both the
            // unchanged id and the edited rights.
            Assert.Equal(own + "|YYYNNNNNNNNN", Sql("SELECT SECURITYID + '|' + (SELECT URIGHTS FROM SECURITYTEMPLATE WHERE USERID = 'UR0002' AND SECURITYID = F.SECURITYID) FROM FOLDERSTRUCTURE F WHERE FOLDERID = '" + cabinet + "'"));

            form = Post(url, Get(url), "__EVENTARGUMENT", "Security");
            Assert.Contains("value=\"rdSecurity1\" checked", form);
            // The removal post-back alone changes nothing in the database; the PerformSave that
            // follows stores it.
            form = Post(url, form, "__EVENTARGUMENT", "remove_securityright##UR0002", "__Page$rdSecurity", "rdSecurity1");
            Post(url, form, "__EVENTARGUMENT", "PerformSave##0##0##0##0", "__Page$rdSecurity", "rdSecurity1", "txtName", "Own1181", "txtDesc", "");
            // A count of 0 under the id captured at the start shows the user's row was deleted
            // from the cabinet's own security id.
            Assert.Equal("0", Sql("SELECT COUNT(*) FROM SECURITYTEMPLATE WHERE USERID = 'UR0002' AND SECURITYID = '" + own + "'").ToString());
        }
    }
}
