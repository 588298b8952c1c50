using System.Collections.Generic;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A new cabinet's Security part (Add, Remove through AddSecurity's answer) stores exactly its
    /// rows; one made after another item's Properties > Security, its own part not opened, has the default rows.</summary>
    [Collection("site")]
    public class NewCabinetSecurityTests : SitePage
    {
        public NewCabinetSecurityTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        string Finish(string form, string name) => Post("NewCabinet.aspx", form, new Dictionary<string, string> { { "txtCabName", name },
            { "cbAlertFrequency", "Daily" }, { "__EVENTARGUMENT", "Finish" } });

        /// <summary>The cabinet's Administrators rows, ten for each Everyone row, and CLERK's rights (the other groups'
        /// default rows are those that other tests add).</summary>
        string Rights(string name) => Sql("SELECT CAST(SUM(CASE WHEN USERID = 'GR0001' THEN 1 WHEN USERID = 'GR0000' THEN 10 ELSE 0 END) AS VARCHAR(5)) + '|' + ISNULL(MAX(CASE WHEN USERID = 'UR0002' THEN URIGHTS END), '') FROM SECURITYTEMPLATE WHERE SECURITYID = (SELECT SECURITYID FROM FOLDERSTRUCTURE WHERE FOLDERNAME = '" + name + "')").ToString();

        [Fact]
        public void ANewCabinetKeepsTheRightsItsSecurityPartShowsElseTheDefaultOnes()
        {
            LoginToExplorer();
            string form = Post("NewCabinet.aspx", Get("NewCabinet.aspx"), "__EVENTARGUMENT", "Security");
            Assert.Matches("name=\"btnSecAdd\"[^>]*AddSecurity.aspx\\?MODE=N", form);
            Assert.Matches("name=\"btnSecRemove\"[^>]*remove_securityright##", form);
            form = Post("NewCabinet.aspx", form, "__EVENTARGUMENT", "Update_GvSecurity##N##UR0002##CLERK##NNYYNNNNNNNN");
            form = Post("NewCabinet.aspx", form, "__EVENTARGUMENT", "Update_GvSecurity##N##GR0000##Everyone##YNNNNNNNNNNN");
            form = Post("NewCabinet.aspx", form, "__EVENTARGUMENT", "remove_securityright##GR0000");
            Finish(form, "Secured1152");
            Assert.Equal("1|NNYYNNNNNNNN", Rights("Secured1152"));

            // that cabinet's Properties > Security, then a new cabinet whose Security part is not opened
            string cabinet = Sql("SELECT FOLDERID FROM FOLDERSTRUCTURE WHERE FOLDERNAME = 'Secured1152'").ToString();
            Assert.Contains("CLERK", Post("PropertyForm.aspx?FID=" + cabinet, Get("PropertyForm.aspx?FID=" + cabinet), "__EVENTARGUMENT", "Security"));
            Finish(Get("NewCabinet.aspx"), "Default1152");
            Assert.Equal("1|", Rights("Default1152"));
        }
    }
}
