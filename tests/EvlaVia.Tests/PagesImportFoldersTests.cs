using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The import and folder pages over HTTP: files uploaded into a folder the way the explorer's
    /// drag-and-drop does (UploadFile.aspx, FileUpload.ashx), then renamed (Rename.aspx) with its duplicate-name rule; a cabinet created (NewCabinet.aspx) and renamed.</summary>
    [Collection("site")]
    public class PagesImportFoldersTests : SitePage
    {
        public PagesImportFoldersTests(SiteFixture site) : base(site)
        {
            Login();
        }

        string CabinetListing()
        {
            string main = http.GetStringAsync(site.Url + "Main.aspx").Result;
            return Post("Main.aspx", main, new Dictionary<string, string> { { "__EVENTTARGET", "" }, { "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##" }, { "TreeMain", "FD00000001|0" } });
        }

        [Fact]
        public void TwoFilesImportedIntoAFolderAreListedAndOneIsRenamed()
        {
            string first = Upload("UploadFile.aspx?FolderID=FD00000001", "memo.txt", "first");
            string second = Upload("UploadFile.aspx?FolderID=FD00000001", "note.txt", "second");
            Assert.Matches("^FL\\d{8}$", first);
            Assert.Matches("^FL\\d{8}$", second);
            string listing = CabinetListing();
            Assert.Matches("<td[^>]*>memo.txt</td>", listing);
            Assert.Matches("<td[^>]*>note.txt</td>", listing);

            // the new name keeps the extension; a name taken in the folder is refused
            string url = "Rename.aspx?FID=" + WebUtility.UrlEncode(first + "*false*memo.txt");
            string form = http.GetStringAsync(site.Url + url).Result;
            Assert.Contains("already exists in this folder.", Post(url, form, new Dictionary<string, string> { { "txtRename", "note" }, { "btnOK", "" } }));
            Assert.Matches("<td[^>]*>memo.txt</td>", CabinetListing());
            Post(url, form, new Dictionary<string, string> { { "txtRename", "letter" }, { "btnOK", "" } });
            listing = CabinetListing();
            Assert.Matches("<td[^>]*>letter.txt</td>", listing);
            Assert.DoesNotMatch("<td[^>]*>memo.txt</td>", listing);
        }

        string RootListing()
        {
            string main = http.GetStringAsync(site.Url + "Main.aspx").Result;
            return Post("Main.aspx", main, new Dictionary<string, string> { { "__EVENTTARGET", "" }, { "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##" }, { "TreeMain", "0" } });
        }

        string NewCabinet(string name)
        {
            // the values the page's own script sets before it posts "Finish": the icon and the two settings checks
            string form = http.GetStringAsync(site.Url + "NewCabinet.aspx").Result;
            return Post("NewCabinet.aspx", form, new Dictionary<string, string> { { "txtCabName", name }, { "txtCabDesc", name },
                { "cabinetIcon", "1" }, { "blnAuditSettingCheck", "0" }, { "blnEmailAlertSettingCheck", "0" }, { "cbAlertFrequency", "Daily" },
                { "__EVENTTARGET", "" }, { "__EVENTARGUMENT", "Finish" } });
        }

        [Fact]
        public void ACabinetIsCreatedListedAndRenamedAndItsNameIsNotTakenTwice()
        {
            NewCabinet("Vouchers");   // the page refuses a name a root folder has, so the cabinets here take names no other test's root folders have
            Match cabinet = Regex.Match(RootListing(), "data-key=\"(FD\\d{8})\"><a[^>]*>Vouchers</a>");
            Assert.True(cabinet.Success);
            string id = cabinet.Groups[1].Value;

            // a second cabinet of the same name is refused with the page's message
            Assert.Contains("already exists.", NewCabinet("vouchers"));
            Assert.Single(Regex.Matches(RootListing(), ">[Vv]ouchers</a>"));

            string url = "Rename.aspx?FID=" + WebUtility.UrlEncode(id + "*false*Vouchers");
            string form = http.GetStringAsync(site.Url + url).Result;
            Post(url, form, new Dictionary<string, string> { { "txtRename", "Payslips" }, { "btnOK", "" } });
            Assert.Matches("data-key=\"" + id + "\"><a[^>]*>Payslips</a>", RootListing());
        }

        [Fact]
        public void ACabinetsWeeklyAlertIsStoredAndShownOnItsPropertyForm()
        {
            // the page's alert tab: check-ins mailed weekly on the day chosen in the form's list (posted as its option's value)
            string form = http.GetStringAsync(site.Url + "NewCabinet.aspx").Result;
            string wednesday = Regex.Match(form, "<option value=\"([^\"]*)\"[^>]*>\\s*Wednesday").Groups[1].Value;
            Post("NewCabinet.aspx", form, new Dictionary<string, string> { { "txtCabName", "Charters" }, { "txtCabDesc", "Charters" },
                { "cabinetIcon", "1" }, { "blnAuditSettingCheck", "0" }, { "blnEmailAlertSettingCheck", "1" }, { "txtEmailAlertName", "Charters watch" },
                { "txtUserEmail", "admin@example.com" }, { "cbAlertFrequency", "Weekly" }, { "cmbDay", wednesday }, { "teAlert_at", "10:30" },
                { "chkAlert_CheckIn", "chkAlert_CheckIn" }, { "__EVENTTARGET", "" }, { "__EVENTARGUMENT", "Finish" } });
            string id = Regex.Match(RootListing(), "data-key=\"(FD\\d{8})\"><a[^>]*>Charters</a>").Groups[1].Value;
            Assert.Equal("Weekly|4|1|0", site.Sql("SELECT F.FREQUENCYTYPE + '|' + CONVERT(VARCHAR(5), F.FREQUENCYDAY) + '|' + SUBSTRING(S.ALERTFLG, 8, 1) + '|' + SUBSTRING(S.ALERTFLG, 9, 1) " +
                "FROM EMAILALERTSETTINGS S INNER JOIN EMAILALERTFREQUENCY F ON F.EMAILALERTID = S.EMAILALERTID WHERE S.FILEFOLDERID = '" + id + "'"));

            // the property form's Alerts tab reads it back (ClsAlert)
            string url = "PropertyForm.aspx?FID=" + id;
            string tab = Post(url, http.GetStringAsync(site.Url + url).Result, new Dictionary<string, string> { { "__EVENTARGUMENT", "Alerts" } });
            Assert.Matches("<input[^>]*name=\"chkAlert_CheckIn\"[^>]*checked", tab);
            Assert.DoesNotMatch("<input[^>]*name=\"chkAlert_CheckOut\"[^>]*checked", tab);
            Assert.Matches("<option value=\"4\" selected=\"selected\">\\s*Wednesday", tab);
            Assert.Matches("<input[^>]*value=\"Charters watch\"[^>]*name=\"txtEmailAlertName\"", tab);
        }

        [Fact]
        public void DragAndDropUploadKeepsTheFileForTheImportPage()
        {
            // FileUpload.ashx answers "name|saved path|guid" for each file it keeps in the site's Upload folder
            string[] answer = Upload("FileUpload.ashx", "scan.txt", "scanned").Split('|');
            Assert.Equal("scan.txt", answer[0]);
            Assert.EndsWith("scan.txt", answer[1]);
            Assert.Equal("scanned", System.IO.File.ReadAllText(answer[1]));
        }
    }
}
