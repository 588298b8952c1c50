using System.Net.Http;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The REST API behind a token - the search by modified days without a date range
    /// (Days -99), and a download refused with its reason.</summary>
    [Collection("site")]
    public class ApiSearchAndDownloadTests
    {
        readonly SiteFixture site;
        readonly HttpClient http = new HttpClient { Timeout = System.TimeSpan.FromMinutes(5) };

        public ApiSearchAndDownloadTests(SiteFixture site) { this.site = site; }

        string Get(string operation) => http.GetStringAsync(site.Url + "MelranexAPI/" + operation).Result;

        string Token(string userId = "UR0001", string userName = "ADMIN") =>
            http.GetStringAsync(site.Url + "ApiToken.ashx?UserID=" + userId + "&UserName=" + userName).Result.Trim();

        [Fact]
        public void TheSearchByModifiedDaysWithoutADateRangeFindsAFileOfTheCabinet()
        {
            site.Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, FOLDERDELETEFLAG) VALUES ('FD13470000', 'Cab1347', '0', GETDATE(), GETDATE(), 'UR0001', 'N')");
            site.Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, DOCUMENT, FILEDELETEFLAG) VALUES ('FL13470000', 'Doc1347a.txt', 'FD13470000', '2001-01-01', '2001-01-01', 'UR0001', 1, 0x41, 'N')");
            // -99 is the value for no date range: a file modified long ago is found too
            string found = Get("SearchByModifiedDays?TokenID=" + Token() + "&Days=-99&LookIn=Cab1347&SearchFor=FILES");
            Assert.Contains("<StatusCode>0</StatusCode>", found);
            Assert.Contains("<FFID>FL13470000</FFID>", found);
        }

        [Fact]
        public void ADownloadWithAnUnknownTokenIsRefused()
        {
            // an empty answer is no file: the status tells the client why (not 401, which the site's forms login turns into a
            // redirect to its login page)
            HttpResponseMessage download = http.GetAsync(site.Url + "MelranexAPI/DownloadFile?TokenID=no-token-1347&FileID=FL00000001").Result;
            Assert.Equal(System.Net.HttpStatusCode.Forbidden, download.StatusCode);
        }
    }
}
