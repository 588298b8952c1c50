/*
 * Calls Main.aspx page methods to check which file types can be edited in the browser, uploads a
 * CSV, then posts EditDocument's SAVE_XLS callback with new text. It then downloads the file and
 * reads CONTAINER and FILEVERSION to check the new content, the version count and the kept earlier
 * content. The constructor logs in before each test.
 */
using System.Collections.Generic;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A document edited in the browser from the row menu's Edit: Main's page methods take a
    /// spreadsheet (CanEditInMelranex) and refuse a PDF; EditDocument's Save keeps the content so far as a version and
    /// makes the change the file's.</summary>
    [Collection("site")]
    public class EditDocumentTests : SitePage
    {
        public EditDocumentTests(SiteFixture site) : base(site) { Login(); }

        /// <summary>
        /// Method posts JSON to Main.aspx/name and captures the "d" value, whether quoted or bare,
        /// e.g. {"d":"F"} gives F.
        /// </summary>
        string Method(string name, string json) =>
            Regex.Match(http.PostAsync(site.Url + "Main.aspx/" + name, new StringContent(json, Encoding.UTF8, "application/json")).Result.Content.ReadAsStringAsync().Result, "\"d\":\"?([^\"}]*)").Groups[1].Value;

        [Fact]
        public void ASpreadsheetIsEditedAndSavedAsANewVersionAndAPdfIsRefused()
        {
            // A PDF must be answered with neither RTF nor SpreadSheet, while the CSV below must be
            // answered with SpreadSheet.
            Assert.NotEqual("RTF", Method("CanEditInMelranex", "{\"FileName\":\"scan.pdf\"}"));
            Assert.NotEqual("SpreadSheet", Method("CanEditInMelranex", "{\"FileName\":\"scan.pdf\"}"));
            Assert.Equal("SpreadSheet", Method("CanEditInMelranex", "{\"FileName\":\"stock.csv\"}"));
            string id = Upload("UploadFile.aspx?FolderID=FD00000001", "stock.csv", "Item,Qty\nApples,3");
            // An empty rights answer and F from IsOpenInMelranex are what the uploaded file must
            // return before the editor is opened.
            Assert.Equal("", Method("CheckRightsEditInMelranex", "{\"FileID\":\"" + id + "\"}"));
            Assert.Equal("F", Method("IsOpenInMelranex", "{\"FileID\":\"" + id + "\"}"));

            string page = "EditDocument.aspx?MODE=E&DOCTYPE=SpreadSheet&FILEID=" + id + "&FILENAME=stock.csv";
            string form = Get(page);
            // The editor page shows the file's current text inside a textarea.
            Assert.Contains(">Item,Qty\nApples,3</textarea>", form);
            Post(page, form, new Dictionary<string, string> { { "__EVENTTARGET", "callbackMain1" }, { "__EVENTARGUMENT", "SAVE_XLS" },
                { "xlsViewer$Text", "Item,Qty\nApples,3\nPears,5" }, { "xlsViewer$Id", id }, { "xlsViewer$Fmt", "Csv" }, { "hdnFILEID", id }, { "hdnFILENAME", "stock.csv" }, { "hdnMODE", "E" } });
            // Downloading the file returns the text posted in xlsViewer$Text.
            Assert.Equal("Item,Qty\nApples,3\nPears,5", http.GetStringAsync(site.Url + "DownloadFile.aspx?FLID=" + id + "&EVENT=3").Result);
            Assert.Equal("2", Sql("SELECT VERSIONS FROM CONTAINER WHERE FILEID = '" + id + "'").ToString());
            // The FILEVERSION row with the suffix 00001 holds the content from before the save,
            // while VERSIONS has risen to 2.
            Assert.Equal("Item,Qty\nApples,3", Encoding.UTF8.GetString((byte[])Sql("SELECT DOCUMENT FROM FILEVERSION WHERE FILEID = '" + id + "00001'")));
        }
    }
}
