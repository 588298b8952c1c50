using System.Net.Http;
using System.Text;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The REST API's CreateUpdateGroup. An update that does not name the group's security level
    /// keeps the level the group has, also when it is the highest (every right); a group is created without a
    /// description.</summary>
    [Collection("site")]
    public class ApiGroupTests
    {
        readonly SiteFixture site;
        readonly HttpClient http = new HttpClient { Timeout = System.TimeSpan.FromMinutes(5) };

        public ApiGroupTests(SiteFixture site) { this.site = site; }

        string Token() => http.GetStringAsync(site.Url + "ApiToken.ashx?UserID=UR0001&UserName=ADMIN").Result.Trim();

        /// <summary>Posts a CreateGroup (its members in the contract's order, by name) to CreateUpdateGroup.</summary>
        string Post(params string[] members)
        {
            var xml = new StringBuilder("<CreateGroup xmlns=\"\">");
            for (int i = 0; i < members.Length; i += 2)
                xml.Append("<" + members[i] + ">" + System.Security.SecurityElement.Escape(members[i + 1]) + "</" + members[i] + ">");
            xml.Append("</CreateGroup>");
            var content = new StringContent(xml.ToString(), Encoding.UTF8, "application/xml");
            return http.PostAsync(site.Url + "MelranexAPI/CreateUpdateGroup", content).Result.Content.ReadAsStringAsync().Result;
        }

        [Fact]
        public void AGroupUpdatedWithoutItsSecurityLevelKeepsEveryRight()
        {
            site.Sql("INSERT INTO GROUPMASTER (GROUPID, GROUPNAME, GROUPDESC, GROUPRIGHT, GROUPAPPRIGHT) VALUES ('GR1345', 'Editors1345', 'old', 'YYYYYYYYYYYY', 'NNNNNNNNNNNN')");
            string answer = Post("ActionType", "1", "DefaultSystemRights", "", "Description", "the editors", "GroupID", "GR1345", "TokenID", Token());
            Assert.Contains("<StatusCode>0</StatusCode>", answer);
            Assert.Equal("the editors", site.Sql("SELECT GROUPDESC FROM GROUPMASTER WHERE GROUPID = 'GR1345'"));
            Assert.Equal("YYYYYYYYYYYY", site.Sql("SELECT GROUPRIGHT FROM GROUPMASTER WHERE GROUPID = 'GR1345'"));
        }

        [Fact]
        public void AGroupIsCreatedWithoutADescription()
        {
            string answer = Post("ActionType", "0", "DefaultSecurity", "2", "DefaultSystemRights", "", "GroupName", "Clerks1345", "TokenID", Token());
            Assert.Contains("<StatusCode>0</StatusCode>", answer);
            Assert.Equal("YYYNNNNNNNNN", site.Sql("SELECT GROUPRIGHT FROM GROUPMASTER WHERE GROUPNAME = 'Clerks1345'"));
        }
    }
}
