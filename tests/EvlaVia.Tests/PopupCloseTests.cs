using System.Linq;
using System.Net;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The Close, Cancel and OK of the other pop-up pages close the window Main opens
    /// them in (GeneralWindow: HideGeneralWindow; the workflow row menu's GeneralWindowNoRefresh), not only a window
    /// opened by window.open.</summary>
    [Collection("site")]
    public class PopupCloseTests : SitePage
    {
        public PopupCloseTests(SiteFixture site) : base(site) { }

        [Theory]
        [InlineData("RTNNewRecord.aspx?FDID=FD00000001&CallFromRecord=1", "cmdClose", "parent.HideGeneralWindow()")]
        [InlineData("Option.aspx", "btnClose", "parent.HideGeneralWindow()")]
        [InlineData("AddSecurity.aspx?MODE=N&FFID=FD00000001", "btnCancel", "parent.HideGeneralWindow()")]
        [InlineData("Ownership.aspx?FFID=FL00000001&OWNERSHIPID=", "btnCancel", "parent.HideGeneralWindow()")]
        [InlineData("ChangeOwner.aspx?FFID=FL00000001&OWNERID=UR0001", "btnCancel", "parent.HideGeneralWindow()")]
        [InlineData("ChangeOwner.aspx?FFID=FL00000001&OWNERID=UR0001", "btnOk", "__doPostBack('', 'SaveData##'")]
        [InlineData("AdvancedSearch.aspx", "btnClose", "parent.HideGeneralWindow()")]
        [InlineData("SaveSearch.aspx", "btncancel", "parent.HideGeneralWindow()")]
        [InlineData("VersionNote.aspx", "CloseMain", "parent.HideGeneralWindow()")]   // what its Cancel runs when Main opened it
        [InlineData("WFDocsList.aspx?INSTANCEID=-1&FILEID=FL00000001&FILENAME=offer.txt", "btnOK", "parent._GeneralWindowNoRefresh.Hide()")]
        [InlineData("WFDelegateTask.aspx?WFINSID=-1", "btnClose", "parent._GeneralWindowNoRefresh.Hide()")]
        [InlineData("WFAllComents.aspx?WFINSID=-1", "btnClose", "parent._GeneralWindowNoRefresh.Hide()")]
        public void TheButtonClosesItsWindow(string page, string button, string closes)
        {
            LoginToExplorer();
            string html = Get(page);
            // the button's click script and the page's functions it calls
            string click = WebUtility.HtmlDecode(Regex.Match(html, "<input[^>]*name=\"" + button + "\"[^>]*onclick=\"([^\"]*)\"").Groups[1].Value);
            if (click == "") click = button;
            string code = click + string.Concat(Regex.Matches(click, @"\w+").Cast<Match>().Select(m => Regex.Match(html, "function " + m.Value + @"\(.*").Value));
            Assert.Contains(closes, code);
        }
    }
}
