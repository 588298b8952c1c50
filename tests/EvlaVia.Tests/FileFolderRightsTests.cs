/*
 * Seeds a user with list, preview and read rights on one folder's file and every right on
 * another's, then calls Main's CheckFileFolderRights page method as that user for both rights on
 * both files. The restricted file must answer "F" and the open one "T", and a delete posted
 * through Main's post-back must flag only the open file. The Method helper turns each JSON reply
 * into the bare answer.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The explorer's menu asks Main's CheckFileFolderRights before a delete or a change of owner
    /// (their post-back and pages ask none): BRENNA (here BRENNA109, as PopupAlertsTests has a BRENNA), with list,
    /// preview and read on "Locked", is refused there with the code's message, and deletes in "Open" (every right).</summary>
    [Collection("site")]
    public class FileFolderRightsTests : SitePage
    {
        public FileFolderRightsTests(SiteFixture site) : base(site, hidden: true)
        {
            // The whole seed batch is keyed on the user row alone. xUnit builds a new instance for
            // each fact, so the inserts run only on the first pass against a database. The user
            // copies UR0001's PASSWARD value rather than setting one of its own.
            if (Sql("SELECT COUNT(*) FROM USERMASTER WHERE USERID = 'UR0109'").ToString() == "0")
                foreach (string sql in new[] {
                    "INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS) SELECT 'UR0109', 'BRENNA109', PASSWARD, 'N', 1, 0, 0, 0, 1 FROM USERMASTER WHERE USERID = 'UR0001'",
                    "INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG, SECURITYID) VALUES ('FD00001091', 'Locked', '0', GETDATE(), GETDATE(), 'UR0001', 1, 1, 'N', 'SE00001091'), ('FD00001092', 'Open', '0', GETDATE(), GETDATE(), 'UR0001', 1, 1, 'N', 'SE00001092')",
                    "INSERT INTO SECURITYTEMPLATE (SECURITYID, USERID, URIGHTS) VALUES ('SE00001091', 'UR0109', 'YYYNNNNNNNNN'), ('SE00001092', 'UR0109', 'YYYYYYYYYYYY')",
                    "INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG, SECURITYID, DOCUMENTTYPE) VALUES ('FL00001091', 'locked.txt', '', 'FD00001091', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x68656C6C6F, 'N', 'SE00001091', '0'), ('FL00001092', 'open.txt', '', 'FD00001092', GETDATE(), GETDATE(), 'UR0001', 5, 1, 1, 0x68656C6C6F, 'N', 'SE00001092', '0')" })
                    Sql(sql);
        }

        /// <summary>
        /// Posts the JSON body to Main.aspx/&lt;name&gt; and blocks on the reply. The regex takes
        /// what follows "d": with or without an opening quote, up to the next quote or brace, so
        /// {"d":"T"} gives T and {"d":5} gives 5; a reply with no match gives "".
        /// </summary>
        static string Method(HttpClient c, string url, string name, string json) =>
            Regex.Match(c.PostAsync(url + "Main.aspx/" + name, new StringContent(json, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result, "\"d\":\"?([^\"}]*)").Groups[1].Value;

        [Fact]
        public void DeleteAndChangeOfOwnerAreAskedByTheRightTheyNeed()
        {
            HttpClient brenna = Session("BRENNA109");
            string main = brenna.GetStringAsync(site.Url + "Main.aspx").Result;
            // the menu's refusal: the code's message (A49)
            Assert.Contains("var mnuNoRight = 'You do not have the rights for this operation.'", main);
            // FL00001091 sits under SE00001091, whose row for UR0109 sets only the first three of
            // twelve flags, so both delete and change of owner are refused.
            Assert.Equal("F", Method(brenna, site.Url, "CheckFileFolderRights", "{\"FFID\":\"FL00001091\",\"FR\":\"OVERWRITEANDDELETE\"}"));
            Assert.Equal("F", Method(brenna, site.Url, "CheckFileFolderRights", "{\"FFID\":\"FL00001091\",\"FR\":\"CHANGEOWNER\"}"));
            // FL00001092's template sets all twelve flags, so both rights are granted.
            Assert.Equal("T", Method(brenna, site.Url, "CheckFileFolderRights", "{\"FFID\":\"FL00001092\",\"FR\":\"OVERWRITEANDDELETE\"}"));
            Assert.Equal("T", Method(brenna, site.Url, "CheckFileFolderRights", "{\"FFID\":\"FL00001092\",\"FR\":\"CHANGEOWNER\"}"));
            // asked and granted, the delete goes on through Main's post-back
            Post(brenna, "Main.aspx", main, new Dictionary<string, string> { { "__EVENTARGUMENT", "DeleteFileFolderList##FL00001092##true" }, { "TreeMain", "FD00001092|0" } });
            Assert.Equal("Y", Sql("SELECT FILEDELETEFLAG FROM CONTAINER WHERE FILEID = 'FL00001092'"));
            // The post named only FL00001092, so the restricted file keeps its N.
            Assert.Equal("N", Sql("SELECT FILEDELETEFLAG FROM CONTAINER WHERE FILEID = 'FL00001091'"));
        }
    }
}
