using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The audit trail's page shows its error, not silently empty lists and an empty grid.</summary>
    [Collection("site")]
    public class AuditTrailErrorTests : SitePage
    {
        public AuditTrailErrorTests(SiteFixture site) : base(site) { }

        [Fact]
        public void OpenedWithoutItsFolderAndModeThePageShowsItsError()
        {
            Login();
            string page = Get("AuditTrail.aspx");   // by address: Page_Load fails on the missing FID before the lists fill
            Assert.DoesNotContain("<option", page);
            Assert.Contains("alert(\"Message\\n\\nObject reference not set to an instance of an object\");", page);
        }
    }
}
