using System.Net.Http;
using System.Text;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>At the REST API's two-factor step of the mobile client (DV_VerifyTwoFA) a wrong password
    /// counts as a failed sign-in attempt, as it does at the sign-in itself.</summary>
    [Collection("site")]
    public class ApiTwoFactorTests
    {
        readonly SiteFixture site;
        readonly HttpClient http = new HttpClient { Timeout = System.TimeSpan.FromMinutes(5) };

        public ApiTwoFactorTests(SiteFixture site) { this.site = site; }

        /// <summary>Posts a two-factor request (its members in the contract's order) to DV_VerifyTwoFA.</summary>
        string Verify(string userName, string password)
        {
            string xml = "<Melranex xmlns=\"\"><Code>123456</Code><Password>" + password + "</Password><UserName>" + userName + "</UserName><blnEmail>false</blnEmail></Melranex>";
            var content = new StringContent(xml, Encoding.UTF8, "application/xml");
            return http.PostAsync(site.Url + "MelranexAPI/DV_VerifyTwoFA", content).Result.Content.ReadAsStringAsync().Result;
        }

        [Fact]
        public void AWrongPasswordCountsAsAFailedAttempt()
        {
            site.Sql("INSERT INTO USERMASTER (USERID, USERNAME, PASSWARD, DELFLAG, ACTIVE, READONLYUSER, AUTHENTICATION, LOGIN, ALLOWWEBACCESS, FAILEDLOGINATTEMPTS) SELECT 'UR1345', 'USER1345', PASSWARD, '1', 1, 0, 0, 0, 1, 0 FROM USERMASTER WHERE USERID = 'UR0001'");
            Assert.Contains("<StatusCode>1</StatusCode>", Verify("USER1345", "not-the-password"));
            Assert.Equal("1", site.Sql("SELECT FAILEDLOGINATTEMPTS FROM USERMASTER WHERE USERID = 'UR1345'").ToString());
        }
    }
}
