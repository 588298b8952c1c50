using System.Collections.Generic;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>A transition that asks the password, or signs, opens WFPwdMsg from the step's OK
    /// (MODE=USER or SIGN); a wrong password is refused, the right one answers closePasswordForm, whose commit takes the
    /// transition (with SIGN: the PDF gets a version checked in by the signing, and the signature is logged).</summary>
    [Collection("site")]
    public class TransitionPasswordTests : SitePage
    {
        public TransitionPasswordTests(SiteFixture site) : base(site, redirect: false, hidden: true) { }

        const string Pdf = "0x255044462D312E340A312030206F626A0A3C3C2F547970652F436174616C6F672F50616765732032203020523E3E0A656E646F626A0A322030206F626A0A3C3C2F547970652F50616765732F4B6964735B33203020525D2F436F756E7420313E3E0A656E646F626A0A332030206F626A0A3C3C2F547970652F506167652F506172656E742032203020522F4D65646961426F785B30203020363132203739325D3E3E0A656E646F626A0A787265660A3020340A303030303030303030302036353533352066200A30303030303030303039203030303030206E200A30303030303030303534203030303030206E200A30303030303030313035203030303030206E200A747261696C65720A3C3C2F53697A6520342F526F6F742031203020523E3E0A7374617274787265660A3137300A2525454F460A";

        /// <summary>The step page of the instance on FILE with TRANS chosen; the password window's answer to PASSWORD.</summary>
        string Step(string file, string trans, out string html)
        {
            string start = "WFInitiate.aspx?WFID=WF00010501&DOCID=" + file;
            Post(start, Get(start), new Dictionary<string, string> { { "__EVENTARGUMENT", "COMMIT" }, { "txtComments", "" } });
            string page = "WFProcess.aspx?WFID=" + Sql("SELECT INSTANCEID FROM WFINSTANCEMASTER WHERE DOCIDS = '" + file + "'") + "&TREETAG=WFLOWMW&TRANSID=" + trans;
            html = Get(page);
            return page;
        }
        string Answer(string mode, string password) { string p = "WFPwdMsg.aspx?MODE=" + mode; return Post(p, Get(p), "__EVENTARGUMENT", "USER_OK_CLICK", "txtPwd", password); }

        [Fact]
        public void APasswordIsAskedAndASigningTransitionLeavesASignedVersion()
        {
            LoginToExplorer();
            foreach (string f in new[] { "FL00010501", "FL00010502" })
                Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, VERSIONS, PAGECOUNT, DOCUMENT, FILEDELETEFLAG) VALUES ('" + f + "', '" + f + ".pdf', '', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 310, 1, 1, " + Pdf + ", 'N')");
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC, CREATEDBY, MANAGERS, WATCHERS) VALUES ('WF00010501', 'Contract 105', '', 'UR0001', 'UR0001', '')");
            Sql("INSERT INTO WFSTEPS (STEPID, WFID, ORDERNO, STEPNAME, STEPINSTRUCTIONS, PARTICIPANTS, DUEBY, REFDOCIDS) VALUES ('ST00010501', 'WF00010501', 1, 'Review', '', 'UR0001', 2, '')");
            Sql("INSERT INTO WFSTEPTRANSITIONS (TRANSID, STEPID, ORDERNO, ACTIONNAME, COMPLETESWF, MOVESTOSTEP, REQPASSWORD, DIGITALLYSIGN) VALUES ('TR00010501', 'ST00010501', 1, 'Approve', 1, '', 1, 0), ('TR00010502', 'ST00010501', 2, 'Sign', 1, '', 0, 1)");
            // the password: the step's OK opens WFPwdMsg; a wrong one is refused, the right one taken
            string page = Step("FL00010501", "TR00010501", out string html);
            Assert.Equal("True", Field(html, "hdnPasswordRequired"));
            Assert.Contains("_GeneralWindowNoRefresh.SetContentUrl('WFPwdMsg.aspx?MODE=' + mode)", html);
            Assert.DoesNotContain("parent.closePasswordForm(1", Answer("USER", "wrong"));
            Assert.Contains("parent.closePasswordForm(1,'USER');", Answer("USER", SiteFixture.AdminPassword));
            Post(page, html, "__EVENTARGUMENT", "COMMIT##TR00010501##", "txtComment", "Approved");
            Assert.Equal("Approve", Sql("SELECT TRANSITIONNAME_LOG FROM WFUSERACTIONS WHERE TRANSID = 'TR00010501'"));
            // the signature: a certificate issued as the Server Manager issues it, the user's signature
            PagesSigningPadTests.Certificate(Sql, "UR0001", "CR00010501");
            Sql("INSERT INTO SIGNATURE (SIGNID, USERID, SIGNNAME, IMAGE_OR_TEXT, IMAGEFILE, DEFAULTSIGN) VALUES ('SG00010501', 'UR0001', 'Mine', 0, 0x89504E47, 1)");
            page = Step("FL00010502", "TR00010502", out html);
            Assert.Equal("True", Field(html, "hdnDigitallySign"));
            Assert.Contains("parent.closePasswordForm(1,'SIGN');", Answer("SIGN", SiteFixture.AdminPassword));
            Post(page, html, "__EVENTARGUMENT", "COMMIT##TR00010502##SIGN");
            Assert.Equal("Digital Signature", Sql("SELECT VERSIONNOTE FROM CONTAINER WHERE FILEID = 'FL00010502' AND VERSIONS = 2"));
            Assert.NotNull(Sql("SELECT CRID FROM SIGNATURE_LOG WHERE FILEID = 'FL00010502'"));
        }
    }
}
