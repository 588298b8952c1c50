/*
 * Drives the REST API over HTTP against the running site and reads its XML answers as strings.
 * Token() asks ApiToken.ashx for a token for UR0001/ADMIN, and each test after the login one
 * passes it as TokenID. The tests rely on the site's data holding the cabinet FD00000001 named
 * Contracts, with the file FL00000001 offer.txt whose content is hello.
 */
using System.Net.Http;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The REST API at /MelranexAPI: its Login refused by the licence check (the file-server stand-in on port
    /// 3831 refuses it), then, behind a token kept as the API keeps its logins, the repository's cabinets, a file's
    /// details, a search by file name and the download of the file.</summary>
    [Collection("site")]
    public class ApiTests
    {
        readonly SiteFixture site;
        readonly HttpClient http = new HttpClient { Timeout = System.TimeSpan.FromMinutes(5) };

        public ApiTests(SiteFixture site) { this.site = site; }

        /// <summary>
        /// Blocks on Result. GetStringAsync throws on a non-success status, so these operations
        /// must answer with a success status and carry their outcome in the StatusCode element.
        /// </summary>
        string Get(string operation) => http.GetStringAsync(site.Url + "MelranexAPI/" + operation).Result;

        /// <summary>
        /// Trim removes whitespace around the token. The token goes into query strings unescaped,
        /// which works because it holds only hex digits and hyphens, as checked below.
        /// </summary>
        string Token() => http.GetStringAsync(site.Url + "ApiToken.ashx?UserID=UR0001&UserName=ADMIN").Result.Trim();

        [Fact]
        public void LoginIsRefusedByTheLicenceCheck()
        {
            string answer = Get("Login?UserName=ADMIN&Password=x");
            Assert.Contains("<StatusCode>1</StatusCode>", answer);
            Assert.Contains("Invalid License key.", answer);
        }

        [Fact]
        public void AnUnknownTokenIsRefused()
        {
            string answer = Get("GetListOfCabinets?TokenID=no-such-token");
            Assert.Contains("<StatusCode>1</StatusCode>", answer);
            // A refused answer lists no cabinet, so the seeded cabinet's name must not appear.
            Assert.DoesNotContain("Contracts", answer);
        }

        [Fact]
        public void BehindATokenTheApiListsCabinetsAndFilesFindsAFileByNameAndDownloadsIt()
        {
            string token = Token();
            // 36 characters of lowercase hex and hyphens: the shape of a GUID in its 8-4-4-4-12
            // form.
            Assert.Matches("^[0-9a-f-]{36}$", token);

            string cabinets = Get("GetListOfCabinets?TokenID=" + token);
            Assert.Contains("<StatusCode>0</StatusCode>", cabinets);
            Assert.Contains("<FolderID>FD00000001</FolderID>", cabinets);
            Assert.Contains("<FolderName>Contracts</FolderName>", cabinets);

            string file = Get("GetFileDetailsByID?TokenID=" + token + "&FileID=FL00000001");
            Assert.Contains("<StatusCode>0</StatusCode>", file);
            Assert.Contains("<FileName>offer.txt</FileName>", file);
            Assert.Contains("<ParentID>FD00000001</ParentID>", file);
            // A verbatim string keeps the backslash literal, since Location joins the cabinet name
            // and the file name with it.
            Assert.Contains(@"<Location>Contracts\offer.txt</Location>", file);

            string found = Get("GetFilesByName?TokenID=" + token + "&FileName=offer");
            Assert.Contains("<StatusCode>0</StatusCode>", found);
            Assert.Contains("<FileID>FL00000001</FileID>", found);
            // A name with no match answers StatusCode 1, not an empty list.
            Assert.Contains("<StatusCode>1</StatusCode>", Get("GetFilesByName?TokenID=" + token + "&FileName=nothing-like-it"));

            // GetAsync is used instead of Get because the answer is the file's bytes, and its
            // status is checked before the body is read.
            HttpResponseMessage download = http.GetAsync(site.Url + "MelranexAPI/DownloadFile?TokenID=" + token + "&FileID=FL00000001").Result;
            Assert.True(download.IsSuccessStatusCode);
            Assert.Equal("hello", download.Content.ReadAsStringAsync().Result);
        }

        [Fact]
        public void BehindATokenTheApiSearchesByNameAndListsAFoldersContents()
        {
            string token = Token();
            string files = Get("SearchByName?TokenID=" + token + "&Name=offer&LookIn=Contracts&SearchFor=FILES");
            Assert.Contains("<StatusCode>0</StatusCode>", files);
            Assert.Contains("<FFID>FL00000001</FFID>", files);
            // SearchFor=FILES leaves folders out of the result.
            Assert.DoesNotContain("<FFID>FD00000001</FFID>", files);

            // a second search on the same service: its answer is its own, not the first one's
            string folders = Get("SearchByName?TokenID=" + token + "&Name=contr&SearchFor=FOLDERS");
            // The lowercase contr finds the cabinet Contracts, and FOLDERS leaves its file out.
            Assert.Contains("<FFID>FD00000001</FFID>", folders);
            Assert.DoesNotContain("<FFID>FL00000001</FFID>", folders);

            Assert.Contains("<FolderID>FD00000001</FolderID>", Get("GetFolderDetailsByLocation?TokenID=" + token + "&Location=Contracts"));
            string contents = Get("GetFolderContents?TokenID=" + token + "&FolderID=FD00000001");
            Assert.Contains("<StatusCode>0</StatusCode>", contents);
            Assert.Contains("<FFID>FL00000001</FFID>", contents);
        }
    }
}
