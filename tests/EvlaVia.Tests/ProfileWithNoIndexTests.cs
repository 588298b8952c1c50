using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A profile saved with no index (AddProfile sends its index lists as "♠"); the saved page
    /// closes its window (Win_Close_Refresh(); the markup only defines it).</summary>
    [Collection("site")]
    public class ProfileWithNoIndexTests : SitePage
    {
        public ProfileWithNoIndexTests(SiteFixture site) : base(site, hidden: true) { }

        [Fact]
        public void AProfileSavedWithNoIndexIsStoredWithNone()
        {
            Login("ADMIN");
            const string url = "AddProfile.aspx?ID=-1";
            Assert.Contains("Win_Close_Refresh();", Post(url, Get(url), "__EVENTARGUMENT", "SAVE_PROFILE,ADDfalse", "txtprofname", "Plain108"));
            Assert.Equal("Plain108|0", Sql("SELECT F.PROFILENAME + '|' + CAST((SELECT COUNT(*) FROM PROFILEPROPERTIES P WHERE P.PROFILEID = F.PROFILEID) AS VARCHAR(5)) FROM PROFILE F WHERE F.PROFILENAME = 'Plain108'"));
        }
    }
}
