using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>An external user made and edited in Users and groups' window (its New stops at the licence's
    /// external-user count, as the code has it), and an e-mail sent from a template of a row's menu.</summary>
    [Collection("site")]
    public class PagesExternalUserEmailTemplateTests : SitePage
    {
        public PagesExternalUserEmailTemplateTests(SiteFixture site) : base(site, redirect: false, hidden: true, decode: true) { }

        [Fact]
        public void AnExternalUserIsMadeWithAFolderAndEdited()
        {
            Sql("INSERT INTO EXTERNALUSER (USERID, USERNAME, DELFLAG) VALUES ('EU0940', 'gone41', '0')");   // the new user's id follows: EU0941
            LoginToExplorer();
            // New asks the licence server, which refuses: the code's own message
            Assert.Contains("The licence has no external users.", Post("Users_Groups.aspx", Get("Users_Groups.aspx"), "__EVENTARGUMENT", "EXTVALIDATION"));
            // the page its yes opens (AllowExtCreate): a folder shared with read rights, then saved
            const string page = "ExternalUsersList.aspx?ACTIONTYPE=1&USERID=";
            string form = Post(page, Get(page), "__EVENTARGUMENT", "ADD##FD00000001,Contracts,Contracts,DV\\FD00000001");
            Post(page, form, "__EVENTARGUMENT", "SAVE", "txtUser", "visitor41", "txtPswd", "Visit@2041x", "txtConPswd", "Visit@2041x",
                "txtFName", "Visitor", "txtEmail", "visitor@corp.example", "cmbOverride", "UR0001", "cell0_2$chkRead", "cell0_2$chkRead");
            string id = (string)Sql("SELECT USERID FROM EXTERNALUSER WHERE USERNAME = 'visitor41'");
            Assert.Equal("FD00000001", Sql("SELECT FOLDERID FROM EXTERNALUSERFOLDERS WHERE USERID = '" + id + "'"));
            Assert.Contains("value=\"Visitor\" name=\"txtFName\"", Get("ExternalUsersList.aspx?ACTIONTYPE=2&USERID=" + id));
        }

        [Fact]
        public void AnEmailIsSentFromATemplateOfTheRowMenu()
        {
            Sql("INSERT INTO ET_EMAILTEMPLATE_MASTER (ID, NAME, CATEGORYID, FROMEMAIL, [TO], BCC, SUBJECT, MESSAGE, VISIBILITY) VALUES ('ET00000941', 'Offer letter', 0, '<<USER>>', 'client@corp.example', '', 'Your offer', 'The offer is attached.', '')");
            Assert.Contains("data-item-name=\"mnuEmlTemp,ET00000941\"", LoginToExplorer());
            const string page = "EmailTemplates_client.aspx?FFID=FL00000001&FNM=offer.txt&ID=ET00000941";
            string form = Get(page);
            Assert.Contains("The offer is attached.", form);
            Post(page, form, "__EVENTARGUMENT", "SENDEMAIL", "ASPxtknattach", "offer.txt", "HTMLMessage", "The offer is attached.");
            Assert.Equal("FL00000001", Sql("SELECT FLID FROM ET_EMAILTEMPLATE_LOG WHERE EMAILTEMPLATEID = 'ET00000941'"));
        }
    }
}
