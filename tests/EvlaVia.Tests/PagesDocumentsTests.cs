using System.Collections.Generic;
using System.Net;
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>EditDocument over HTTP: a text document opened in the rich-text editor stand-in, changed and
    /// saved through the ribbon's save (callbackMain1 SAVE_RTF), then downloaded and opened again with the new text (the editor
    /// reads it from the check-out list: READFROMFILESTREAM INIT 9 and GET_FILESIZE '3').</summary>
    [Collection("site")]
    public class PagesDocumentsTests : SitePage
    {
        public PagesDocumentsTests(SiteFixture site) : base(site)
        {
            Login();
        }

        [Fact]
        public void ATextDocumentIsEditedAndSaved()
        {
            var upload = new MultipartFormDataContent();
            upload.Add(new ByteArrayContent(Encoding.UTF8.GetBytes("first line")), "file", "memo.txt");
            string id = http.PostAsync(site.Url + "UploadFile.aspx?FolderID=FD00000001", upload).Result.Content.ReadAsStringAsync().Result.Trim();

            string page = "EditDocument.aspx?MODE=E&DOCTYPE=RTF&FILEID=" + id + "&FILENAME=memo.txt";
            string form = http.GetStringAsync(site.Url + page).Result;
            Assert.Contains("data-name=\"SAVE\"", form);
            Assert.Contains(">first line</textarea>", form);
            string answer = Post(page, form, new Dictionary<string, string> { { "__EVENTTARGET", "callbackMain1" }, { "__EVENTARGUMENT", "SAVE_RTF" },
                { "rtfViewer$Text", "first line\nsecond line" }, { "rtfViewer$Id", Field(form, "rtfViewer$Id") }, { "rtfViewer$Fmt", Field(form, "rtfViewer$Fmt") },
                { "hdnFILEID", id }, { "hdnFILENAME", "memo.txt" }, { "hdnMODE", "E" } });
            Assert.DoesNotMatch("alert\\(", answer);
            Assert.Equal("first line\nsecond line", http.GetStringAsync(site.Url + "DownloadFile.aspx?FLID=" + id + "&EVENT=3").Result);
            Assert.Contains(">first line\nsecond line</textarea>", http.GetStringAsync(site.Url + page).Result);
        }

        /// <summary>DocumentBrowser: opening a cabinet lists its files under the type filter "All files" (*.*); the PDF
        /// filter (Common.getOpenvaultFilter's extension lists) leaves the text file out.</summary>
        [Fact]
        public void TheBrowserListsACabinetsFilesByType()
        {
            string page = "DocumentBrowser.aspx?openmode=2";
            string form = http.GetStringAsync(site.Url + page).Result;
            Assert.Contains("<option value=\".pdf\"", form);
            string cabinet = Post(page, form, new Dictionary<string, string> { { "__EVENTARGUMENT", "ExpandGrid##FD00000001##Contracts####*.*" }, { "ddlFilter", "*.*" } });
            Assert.Contains("offer.txt", cabinet);
            Assert.DoesNotMatch("alert\\(", cabinet);   // the path's tree (TVPath in DDLPath's drop-down) is filled
            string pdf = Post(page, cabinet, new Dictionary<string, string> { { "__EVENTARGUMENT", "Filter" }, { "ddlFilter", ".pdf" } });
            Assert.DoesNotContain("offer.txt", pdf);
            Assert.Contains(">Contracts</a>", pdf);   // the path's tree keeps its nodes across the post-back
            Assert.DoesNotMatch("alert\\(", pdf);
        }

        /// <summary>VersionNote: a version's note shown and stored (Mode U); the version made current with a note (Mode MC):
        /// the file holds the version's content and the note.</summary>
        [Fact]
        public void AVersionsNoteIsStoredAndTheVersionMadeCurrent()
        {
            var upload = new MultipartFormDataContent();
            upload.Add(new ByteArrayContent(Encoding.UTF8.GetBytes("v2")), "file", "draft.txt");
            string id = http.PostAsync(site.Url + "UploadFile.aspx?FolderID=FD00000001", upload).Result.Content.ReadAsStringAsync().Result.Trim();
            Sql("UPDATE CONTAINER SET VERSIONS = 2 WHERE FILEID = '" + id + "'");
            Sql("INSERT INTO FILEVERSION (FILEID, VERSION, DOCUMENT, VERSIONNOTE) VALUES ('" + id + "00001', 1, 0x7631, 'first draft')");

            string page = "VersionNote.aspx?FID=" + id + "00001&Mode=";
            string form = http.GetStringAsync(site.Url + page + "U").Result;
            Assert.Contains("first draft</textarea>", form);
            Post(page + "U", form, new Dictionary<string, string> { { "TxtNotes", "checked draft" }, { "BtnSave", "Save" } });
            Assert.Equal("checked draft", Sql("SELECT VERSIONNOTE FROM FILEVERSION WHERE FILEID = '" + id + "00001'"));

            form = http.GetStringAsync(site.Url + page + "MC").Result;
            Assert.DoesNotMatch("alert\\(", Post(page + "MC", form, new Dictionary<string, string> { { "TxtNotes", "back to the draft" }, { "BtnSave", "Save" }, { "cmbIcon", "-1" } }));
            Assert.Equal("back to the draft", Sql("SELECT VERSIONNOTE FROM CONTAINER WHERE FILEID = '" + id + "'"));
            Assert.Equal("v1", http.GetStringAsync(site.Url + "DownloadFile.aspx?FLID=" + id + "&EVENT=3").Result);
        }
    }
}
