using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The document picker in a page's pop-up (the start window's Add, a transition's Relate
    /// with): its Close hides that pop-up, and its Select with nothing picked hands on nothing and closes it.</summary>
    [Collection("site")]
    public class DocumentPickerCloseTests : SitePage
    {
        public DocumentPickerCloseTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        [Fact]
        public void ThePickersCloseAndASelectOfNothingCloseThePopUpThatHoldsIt()
        {
            LoginToExplorer();
            string picker = Get("DocumentBrowser.aspx?openmode=3");
            Assert.Contains("onclick=\"(function(s,e){ ClosePicker(); })", picker);   // Close
            Assert.Contains("if (document.getElementById('HdnFFIDs').value == '') { ClosePicker(); return; }", picker);   // Select
            // the start window holds it in _WinDocBrowser, the transition's actions hide theirs by ClosePicker_<UNIKEY>
            Assert.Contains("else if (key && parent['ClosePicker_' + key]) parent['ClosePicker_' + key]();", picker);
            Assert.Contains("else if (parent._WinDocBrowser) parent._WinDocBrowser.Hide();", picker);
        }
    }
}
