/*
 * Calls the REST API over HttpClient. Every call carries a token that ApiToken.ashx issues for a
 * given user id and name. Tests insert their own rows through site.Sql, then call operations by
 * URL query or by posting a clsSetMethod XML document. Answers are judged mainly by StatusCode 0
 * or 1 and by text present or absent in the returned XML. Access rules are checked by asking the
 * same question with ADMIN's token and with CLERK's token, on runs that name only one of them. All
 * tests share one SiteFixture and its database, so each uses ids and names of its own.
 */
using System.Net.Http;
using System.Text;
using System.Text.RegularExpressions;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>The REST API behind a token (the licence check refuses its own Login): values and a profile set on a
    /// file, the users, a workflow run's documents, a file imported through the API and the items related to others.</summary>
    [Collection("site")]
    public class ApiFilesUsersWorkflowsTests
    {
        readonly SiteFixture site;
        /// <summary>
        /// One client per test class instance. Because every call blocks on .Result, the
        /// five-minute timeout bounds how long a hung request can stall a test.
        /// </summary>
        readonly HttpClient http = new HttpClient { Timeout = System.TimeSpan.FromMinutes(5) };

        public ApiFilesUsersWorkflowsTests(SiteFixture site) { this.site = site; }

        /// <summary>
        /// Sends a GET under the API path and blocks for the body. GetStringAsync throws on a
        /// non-success status, so an HTTP error fails the test instead of returning text.
        /// </summary>
        string Get(string operation) => http.GetStringAsync(site.Url + "MelranexAPI/" + operation).Result;

        /// <summary>
        /// The handler answers with the token as plain text. Trim removes surrounding whitespace,
        /// such as a trailing newline, before the token goes into a URL.
        /// </summary>
        string Token(string userId = "UR0001", string userName = "ADMIN") =>
            http.GetStringAsync(site.Url + "ApiToken.ashx?UserID=" + userId + "&UserName=" + userName).Result.Trim();

        /// <summary>Posts a clsSetMethod (its members in the contract's order, by name) to an operation.</summary>
        string Post(string operation, params string[] members)
        {
            // xmlns="" keeps the member elements out of any namespace.
            var xml = new StringBuilder("<clsSetMethod xmlns=\"\">");
            // members alternates name and value, so it must have an even length.
            for (int i = 0; i < members.Length; i += 2)
                xml.Append("<" + members[i] + ">" + System.Security.SecurityElement.Escape(members[i + 1]) + "</" + members[i] + ">");
            xml.Append("</clsSetMethod>");
            var content = new StringContent(xml.ToString(), Encoding.UTF8, "application/xml");
            // Unlike Get, this returns the body whatever the status code, so error answers can be
            // asserted on.
            return http.PostAsync(site.Url + "MelranexAPI/" + operation, content).Result.Content.ReadAsStringAsync().Result;
        }

        static ByteArrayContent Bytes(string text)
        {
            // ASCII bytes sent as raw octet-stream content; the import operations take the file's
            // content as the request body. An empty string gives an empty body.
            var content = new ByteArrayContent(Encoding.ASCII.GetBytes(text));
            content.Headers.ContentType = new System.Net.Http.Headers.MediaTypeHeaderValue("application/octet-stream");
            return content;
        }

        void Sql(string sql) => site.Sql(sql);

        // The rows a test adds have IDs of their own range, above the ones other tests add and far apart (the program
        // numbers a new file or folder as the highest ID plus one).

        [Fact]
        public void BehindATokenTheApiSetsAFilesValuesAndAProfileTheFolderOffers()
        {
            // a cabinet whose profile template offers "Invoice" (index "Number"), not "Memo"
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, FOLDERDELETEFLAG, PROFILEID) VALUES ('FD91000000', 'Invoices', '0', GETDATE(), GETDATE(), 'UR0001', 'N', 'PT9100')");
            // The file is placed in the new cabinet, whose PROFILEID is the template PT9100.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, DOCUMENT, FILEDELETEFLAG) VALUES ('FL91000000', 'bill.txt', 'FD91000000', GETDATE(), GETDATE(), 'UR0001', 1, 0x41, 'N')");
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME) VALUES ('PR9100', 'Invoice'), ('PR9101', 'Memo')");
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PP9100', 'Number', 'TEXT')");
            Sql("INSERT INTO PROFILEPROPERTIES (PROFILEID, PROPERTYID, SEQUENCE) VALUES ('PR9100', 'PP9100', 1)");
            // The template links only PR9100 (Invoice) to the folder, as its default. Memo exists
            // but is not offered there.
            Sql("INSERT INTO PROFILETEMPLATE (PROFTEMPID, PROFILEID, DEFAULTPROFILE) VALUES ('PT9100', 'PR9100', 1)");
            string token = Token();

            Assert.Contains("<StatusCode>0</StatusCode>", Post("SetDescription", "Desc", "March bill", "FFID", "FL91000000", "TokenID", token));
            Assert.Contains("<StatusCode>0</StatusCode>", Post("SetDocNotes", "FFID", "FL91000000", "Notes", "paid", "TokenID", token));
            // The profile name is sent in lower case and the call still succeeds. The index XML
            // names the property Number and gives it A-17.
            string set = Post("SetProfile", "FFID", "FL91000000", "IndexValues", "<Indexes><Index>Number</Index><IndexValue>A-17</IndexValue></Indexes>",
                "ProfileName", "invoice", "TokenID", token);
            Assert.Contains("<StatusCode>0</StatusCode>", set);
            // a profile the folder does not offer is refused
            Assert.Contains("The passed profile is not allowed on specified file/folder",
                Post("SetProfile", "FFID", "FL91000000", "ProfileName", "Memo", "TokenID", token));

            // Reading the file back shows every value set above. Memo's absence shows the refused
            // call changed nothing.
            string info = Get("DV_GetInfo?TokenID=" + token + "&FFID=FL91000000");
            Assert.Contains("<StatusCode>0</StatusCode>", info);
            Assert.Contains("March bill", info);
            Assert.Contains("paid", info);
            Assert.Contains("Invoice", info);
            Assert.Contains("A-17", info);
            Assert.DoesNotContain("Memo", info);

            // the mobile client sends the index values in its URL (XML: request validation is the pages' own, which is off)
            string values = System.Uri.EscapeDataString("<Indexes><Index>Number</Index><IndexValue>B-18</IndexValue></Indexes>");
            // EscapeDataString encodes the XML's angle brackets and slashes so the whole document
            // fits in one query value.
            Assert.Contains("<StatusCode>0</StatusCode>", Get("DV_UpdateProfile?TokenID=" + token + "&FFID=FL91000000&Profile=Invoice&IndexValue=" + values));
            // Reading again shows the value sent in the URL.
            Assert.Contains("B-18", Get("DV_GetInfo?TokenID=" + token + "&FFID=FL91000000"));
        }

        [Fact]
        public void BehindATokenTheApiGivesAUsersDetailsAndGroupsToAnAdministratorOnly()
        {
            // The name is asked in lower case and still finds UR0001. The answer must not include
            // the PASSWARD column.
            string user = Get("GetUserDetailsByName?TokenID=" + Token() + "&UserName=admin");
            Assert.Contains("<StatusCode>0</StatusCode>", user);
            Assert.Contains("UR0001", user);
            Assert.DoesNotContain("PASSWARD", user);
            Assert.Contains("Administrators", Get("GetUserGroup?TokenID=" + Token() + "&UserID=UR0001"));
            // another user's token: the groups are refused, the administrator's details are not given
            string clerk = Token("UR0002", "CLERK");
            // Asked with CLERK's token, the administrator's groups are withheld.
            Assert.DoesNotContain("Administrators", Get("GetUserGroup?TokenID=" + clerk + "&UserID=UR0001"));
            Assert.DoesNotContain("UR0001", Get("GetUserDetailsByName?TokenID=" + clerk + "&UserName=admin"));
        }

        [Fact]
        public void BehindATokenTheApiListsAWorkflowRunsDocumentsStepsAndTheWorkList()
        {
            // Three files for the run: one as its document, one as a step's reference, and one as
            // an action's attachment.
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILEDELETEFLAG) VALUES ('FL92000001', 'order.pdf', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 'N'), ('FL92000002', 'terms.pdf', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 'N'), ('FL92000003', 'receipt.pdf', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 'N')");
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC) VALUES ('WF92000001', 'Purchase', 'Approves orders')");
            // Process 9412, the Sign step, is the run's current process.
            Sql("INSERT INTO WFINSTANCEMASTER (INSTANCEID, WFID, WFNAME_LOG, DOCIDS, INITIATEDATE, INITIATEDBY_LOG, PROCESSID, CURRENTSTEP, CURRENTSTEPNAME) VALUES (941, 'WF92000001', 'Purchase', 'FL92000001', GETDATE(), 'ADMIN', 9412, 'ST00000942', 'Sign')");
            // Check refers to terms.pdf through REFDOCSID_LOG. Both steps name UR0001 as
            // participant and next participant.
            Sql("INSERT INTO WFINSTANCEDETAILS (PROCESSID, INSTANCEID, STEPID, STEPNAME_LOG, STEPINSTRUCTIONS_LOG, REFDOCSID_LOG, ASSIGNEDDATE, DUEDATE, PARTICIPANTLIST_LOG, NEXTPARTICIPANT) VALUES (9411, 941, 'ST00000941', 'Check', 'look at the order', 'FL92000002', GETDATE(), GETDATE(), 'UR0001', 'UR0001'), (9412, 941, 'ST00000942', 'Sign', 'sign the order', NULL, GETDATE(), GETDATE(), 'UR0001', 'UR0001')");
            // The action on the Check step attaches receipt.pdf and uses the Approve transition.
            Sql("INSERT INTO WFUSERACTIONS (USERACTIONID, PROCESSID, ACTIONBY_LOG, ACTIONDATE, TRANSITIONNAME_LOG, COMMENTS, ATTACHDOCSID, STEPNAME) VALUES (9411, 9411, 'ADMIN', GETDATE(), 'Approve', 'fine', 'FL92000003', 'Check')");

            string docs = Get("GetWFDocListByInstanceID?TokenID=" + Token() + "&InstanceID=941");
            Assert.Contains("<StatusCode>0</StatusCode>", docs);
            // Each file must appear in its own section: order.pdf among the documents, terms.pdf
            // among the references.
            Assert.Matches("<WFDocuments>.*order\\.pdf.*</WFDocuments>", docs);
            Assert.Matches("<WFReference>.*terms\\.pdf.*</WFReference>", docs);
            Assert.Contains("receipt.pdf", docs);
            Assert.Contains("Approve", docs);
            // The workflow's description comes from WFMASTER, linked through WFID.
            Assert.Contains("Approves orders", docs);
            // the run waits for the administrator at its current step (his work list); its details give each step
            Assert.Matches("<InstanceID>941</InstanceID>.*<StepName>Sign</StepName>", Get("WorkFlowList?TokenID=" + Token() + "&Mode=0"));
            string steps = Get("GetWFDetailsbyInstanceID?TokenID=" + Token() + "&InstanceID=941");
            Assert.Contains("look at the order", steps);
            Assert.Contains("sign the order", steps);
        }

        /// <summary>Two runs of a document: one whose step the administrator takes (and commented), one that waits for CLERK.</summary>
        void TwoRuns(int admins, int clerks)
        {
            // Both runs share workflow, step and document FL00000001, and differ only in who takes
            // the step. The first names UR0001 and carries ADMIN's action; the second names
            // UR0002. Each run uses one number as both instance id and process id, so callers pass
            // numbers no other test uses.
            Sql("INSERT INTO WFINSTANCEMASTER (INSTANCEID, WFID, WFNAME_LOG, DOCIDS, INITIATEDATE, INITIATEDBY_LOG, PROCESSID, CURRENTSTEP, CURRENTSTEPNAME) VALUES (" + admins + ", 'WF09463001', 'Pay', 'FL00000001', GETDATE(), 'ADMIN', " + admins + ", 'ST09463001', 'Sign'), (" + clerks + ", 'WF09463001', 'Pay', 'FL00000001', GETDATE(), 'ADMIN', " + clerks + ", 'ST09463001', 'Sign')");
            Sql("INSERT INTO WFINSTANCEDETAILS (PROCESSID, INSTANCEID, STEPID, STEPNAME_LOG, STEPINSTRUCTIONS_LOG, ASSIGNEDDATE, DUEDATE, PARTICIPANTLIST_LOG, NEXTPARTICIPANT) VALUES (" + admins + ", " + admins + ", 'ST09463001', 'Sign', 'sign the pay rise', GETDATE(), GETDATE(), 'UR0001', 'UR0001'), (" + clerks + ", " + clerks + ", 'ST09463001', 'Sign', 'sign the leave', GETDATE(), GETDATE(), 'UR0002', 'UR0002')");
            Sql("INSERT INTO WFUSERACTIONS (USERACTIONID, PROCESSID, ACTIONBY_LOG, ACTIONDATE, TRANSITIONNAME_LOG, COMMENTS, STEPNAME) VALUES (" + admins + ", " + admins + ", 'ADMIN', GETDATE(), 'Approve', 'rise agreed', 'Sign')");
        }

        [Fact]
        public void BehindATokenTheApiGivesAWorkflowRunsStepsOnlyToItsUsers()
        {
            // Each access test passes its own pair, so the inserted ids never collide between
            // tests.
            TwoRuns(9463001, 9463002);
            string clerk = Token("UR0002", "CLERK");
            string other = Get("GetWFDetailsbyInstanceID?TokenID=" + clerk + "&InstanceID=9463001");
            // Asked with CLERK's token for the run that names only UR0001, the answer is status 1
            // and carries none of its step text.
            Assert.Contains("<StatusCode>1</StatusCode>", other);
            Assert.DoesNotContain("sign the pay rise", other);
            Assert.Contains("sign the leave", Get("GetWFDetailsbyInstanceID?TokenID=" + clerk + "&InstanceID=9463002"));
            // The administrator, who takes that step, does get it.
            Assert.Contains("sign the pay rise", Get("GetWFDetailsbyInstanceID?TokenID=" + Token() + "&InstanceID=9463001"));
        }

        [Fact]
        public void BehindATokenTheApiGivesAWorkflowRunsDocumentsOnlyToItsUsers()
        {
            TwoRuns(9463003, 9463004);
            string clerk = Token("UR0002", "CLERK");
            string other = Get("GetWFDocListByInstanceID?TokenID=" + clerk + "&InstanceID=9463003");
            Assert.Contains("<StatusCode>1</StatusCode>", other);
            // Both runs hold FL00000001, so its presence or absence shows whether that run's
            // documents were given.
            Assert.DoesNotContain("<FID>FL00000001</FID>", other);
            Assert.Contains("<FID>FL00000001</FID>", Get("GetWFDocListByInstanceID?TokenID=" + clerk + "&InstanceID=9463004"));
            Assert.Contains("<FID>FL00000001</FID>", Get("GetWFDocListByInstanceID?TokenID=" + Token() + "&InstanceID=9463003"));
        }

        [Fact]
        public void BehindATokenTheApiGivesAWorkflowRunsActionDetailsOnlyToItsUsers()
        {
            TwoRuns(9463005, 9463006);
            string clerk = Token("UR0002", "CLERK");
            string other = Get("GetWFActionDetails?TokenID=" + clerk + "&InstanceID=9463005");
            Assert.Contains("<StatusCode>1</StatusCode>", other);
            // No ProcessID at all means no part of the other run's actions leaked.
            Assert.DoesNotContain("<ProcessID>", other);
            Assert.Contains("<ProcessID>9463006</ProcessID>", Get("GetWFActionDetails?TokenID=" + clerk + "&InstanceID=9463006"));
            Assert.Contains("<ProcessID>9463005</ProcessID>", Get("GetWFActionDetails?TokenID=" + Token() + "&InstanceID=9463005"));
        }

        [Fact]
        public void AWorkflowRunsActionDetailsListAPreviousActionThatHasNoDate()
        {
            Sql("INSERT INTO WFINSTANCEMASTER (INSTANCEID, WFID, WFNAME_LOG, DOCIDS, INITIATEDATE, INITIATEDBY_LOG, PROCESSID, CURRENTSTEP, CURRENTSTEPNAME) VALUES (951, 'WF95000001', 'Leave', 'FL00000001', GETDATE(), 'ADMIN', 9512, 'ST00000952', 'Grant')");
            // Process 9512 follows 9511 through PREVPROCESSID. The first step has no previous
            // step, with PREVPROCESSID 0.
            Sql("INSERT INTO WFINSTANCEDETAILS (PROCESSID, PREVPROCESSID, INSTANCEID, STEPID, STEPNAME_LOG, PREVSTEPNAME_LOG, ASSIGNEDDATE, ASSIGNTYPE) VALUES (9511, 0, 951, 'ST00000951', 'Ask', NULL, GETDATE(), 3), (9512, 9511, 951, 'ST00000952', 'Grant', 'Ask', GETDATE(), 0)");
            // the action by which the run left its first step, its date not kept
            Sql("INSERT INTO WFUSERACTIONS (USERACTIONID, PROCESSID, ACTIONBY_LOG, ACTIONDATE, TRANSITIONNAME_LOG, COMMENTS, STEPNAME) VALUES (9511, 9511, 'ADMIN', NULL, 'Send', 'two days off', 'Ask')");
            // With the previous action's ACTIONDATE NULL, the details must still answer status 0
            // and list that action's comment.
            string details = Get("GetWFActionDetails?TokenID=" + Token() + "&InstanceID=951");
            Assert.Contains("<StatusCode>0</StatusCode>", details);
            Assert.Contains("two days off", details);
        }

        [Fact]
        public void AWorkflowRunWhoseStepWasActedOnIsNotReportedCancelled()
        {
            Sql("INSERT INTO WFMASTER (WFID, WFNAME, WFDESC) VALUES ('WF13480001', 'Travel1348', 'Approves trips')");
            Sql("INSERT INTO WFINSTANCEMASTER (INSTANCEID, WFID, WFNAME_LOG, DOCIDS, INITIATEDATE, INITIATEDBY_LOG, PROCESSID, CURRENTSTEP, CURRENTSTEPNAME) VALUES (1348, 'WF13480001', 'Travel1348', 'FL00000001', GETDATE(), 'ADMIN', 13481, 'ST13480001', 'Approve')");
            Sql("INSERT INTO WFINSTANCEDETAILS (PROCESSID, INSTANCEID, STEPID, STEPNAME_LOG, ASSIGNEDDATE, PARTICIPANTLIST_LOG, NEXTPARTICIPANT) VALUES (13481, 1348, 'ST13480001', 'Approve', GETDATE(), 'UR0001', 'UR0001')");
            // An action already recorded on the run's current step.
            Sql("INSERT INTO WFUSERACTIONS (USERACTIONID, PROCESSID, ACTIONBY_LOG, ACTIONDATE, TRANSITIONNAME_LOG, COMMENTS, STEPNAME) VALUES (13481, 13481, 'ADMIN', GETDATE(), 'Approve', 'approved 1348', 'Approve')");
            // the client reads the run's details, then asks to cancel it: refused (W17), as the web client refuses it
            Assert.Contains("<ProcessID>13481</ProcessID>", Get("GetWFActionDetails?TokenID=" + Token() + "&InstanceID=1348"));
            // Asked right after reading the details, the cancel must be refused with status 1 as
            // an ordinary answer, not with an error text.
            string answer = Get("CancelWorkflow?TokenID=" + Token() + "&InstanceID=1348&Comments=late1348");
            Assert.Contains("<StatusCode>1</StatusCode>", answer);
            Assert.DoesNotContain("error was returned", answer);
        }

        [Fact]
        public void BehindATokenTheApiImportsAFileIntoAFolder()
        {
            string token = Token();
            // every variable of the operation's URL is given (Mono's WCF reads a missing one from the body)
            const string rest = "&DocNotes=&Desc=sent&Profile=&IndexValues=&Section=&Duplicate=&FlagName=";
            // The content goes in the body; name, parent folder and description go in the query.
            var sent = http.PostAsync(site.Url + "MelranexAPI/NewFile?TokenID=" + token + "&Name=upload.txt&ParentID=FD00000001" + rest,
                Bytes("from the api")).Result.Content.ReadAsStringAsync().Result;
            Assert.Contains("<StatusCode>0</StatusCode>", sent);

            string found = Get("GetFilesByName?TokenID=" + token + "&FileName=upload.txt");
            // The file's id is taken from a search by name, and an empty capture means nothing was
            // found.
            string id = Regex.Match(found, "<FileID>(FL[0-9]+)</FileID>").Groups[1].Value;
            Assert.NotEqual("", id);
            // Download must return exactly the bytes sent.
            Assert.Equal("from the api", http.GetStringAsync(site.Url + "MelranexAPI/DownloadFile?TokenID=" + token + "&FileID=" + id).Result);
            // the mobile client's folder list shows it
            Assert.Contains("<FID>" + id + "</FID>", Get("DV_FillFoldersFiles?TokenID=" + token + "&FFID=FD00000001&UserID=UR0001"));
            // in two steps: the content kept in the site's upload folder under a stamped name, then stored under that name
            string kept = Regex.Match(http.PostAsync(site.Url + "MelranexAPI/NewFileStep1?TokenID=" + token + "&Name=second.txt&Pdf=N", Bytes("in two steps")).Result
                .Content.ReadAsStringAsync().Result, "<StatusCode>0</StatusCode><Message>([^<]+)</Message>").Groups[1].Value;
            // The stamped name ends with the name that was sent.
            Assert.EndsWith("second.txt", kept);
            // Step two posts the stamped name along with the plain name and the target folder.
            Assert.Contains("<StatusCode>0</StatusCode>", Post("NewFileStep2", "Name", "second.txt", "ParentID", "FD00000001", "TimeStampFileName", kept, "TokenID", token));
            // The file is stored under the plain name, not the stamped one.
            Assert.Contains("<FileName>second.txt</FileName>", Get("GetFilesByName?TokenID=" + token + "&FileName=second.txt"));
            // an empty file is not imported
            Assert.Contains("<StatusCode>1</StatusCode>", http.PostAsync(site.Url + "MelranexAPI/NewFile?TokenID=" + token + "&Name=empty.txt&ParentID=FD00000001" + rest,
                Bytes("")).Result.Content.ReadAsStringAsync().Result);
        }

        [Fact]
        public void TheApisFirstUploadStepRefusesAClientWithoutAValidToken()
        {
            // A fresh Guid is a token that was never issued.
            string answer = http.PostAsync(site.Url + "MelranexAPI/NewFileStep1?TokenID=" + System.Guid.NewGuid() + "&Name=stranger9463001.txt&Pdf=N",
                Bytes("not asked for")).Result.Content.ReadAsStringAsync().Result;
            Assert.Contains("<StatusCode>1</StatusCode>", answer);
            // The refusal must not echo the sent name back as a stamped file name.
            Assert.DoesNotContain("stranger9463001.txt", answer);
        }

        [Fact]
        public void BehindATokenTheApiImportsAFileIntoASectionOfALongName()
        {
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, FOLDERDELETEFLAG) VALUES ('FD13480001', 'Letters1348', '0', GETDATE(), GETDATE(), 'UR0001', 'N')");
            // The section belongs to the new folder and is looked up by its name.
            Sql("INSERT INTO SECTION (SECTIONID, SECTIONNAME, FOLDERID, SECTYPE) VALUES ('SC13480001', 'Correspondence1348', 'FD13480001', 0)");
            // Section is given by its name in the query; every other optional variable is left
            // empty.
            string sent = http.PostAsync(site.Url + "MelranexAPI/NewFile?TokenID=" + Token() + "&Name=letter1348.txt&ParentID=FD13480001" +
                "&DocNotes=&Desc=&Profile=&IndexValues=&Section=Correspondence1348&Duplicate=&FlagName=", Bytes("dear sir")).Result.Content.ReadAsStringAsync().Result;
            Assert.Contains("<StatusCode>0</StatusCode>", sent);
            // The stored file must point at the section's id, SC13480001.
            Assert.Equal("SC13480001", site.Sql("SELECT SECTIONID FROM CONTAINER WHERE FILENAME = 'letter1348.txt'"));
        }

        [Fact]
        public void BehindATokenTheApiSetsAProfileWithoutValuesAndAnswersSuccess()
        {
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, FOLDERDELETEFLAG, PROFILEID) VALUES ('FD13480002', 'Receipts1348', '0', GETDATE(), GETDATE(), 'UR0001', 'N', 'PT1348')");
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILESIZE, DOCUMENT, FILEDELETEFLAG) VALUES ('FL13480002', 'taxi1348.txt', 'FD13480002', GETDATE(), GETDATE(), 'UR0001', 1, 0x41, 'N')");
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME) VALUES ('PR1348', 'Receipt1348')");
            // The template offers Receipt1348, which has no index properties.
            Sql("INSERT INTO PROFILETEMPLATE (PROFTEMPID, PROFILEID, DEFAULTPROFILE) VALUES ('PT1348', 'PR1348', 1)");
            // SetProfile is sent with no IndexValues member at all and must still answer status 0.
            Assert.Contains("<StatusCode>0</StatusCode>", Post("SetProfile", "FFID", "FL13480002", "ProfileName", "Receipt1348", "TokenID", Token()));
            // The profile is stored in the file's PROFID column.
            Assert.Equal("PR1348", site.Sql("SELECT PROFID FROM CONTAINER WHERE FILEID = 'FL13480002'"));
        }

        [Fact]
        public void BehindATokenTheApiListsTheItemsRelatedToAFileAndToAFolder()
        {
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERDESC, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, FOLDERDELETEFLAG) VALUES ('FD93000000', 'Projects', 'the projects', '0', GETDATE(), GETDATE(), 'UR0001', 'N')");
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FILEDESC, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILEDELETEFLAG) VALUES ('FL93000001', 'plan.txt', 'the plan', 'FD93000000', GETDATE(), GETDATE(), 'UR0001', 'N'), ('FL93000002', 'gone.txt', '', 'FD93000000', GETDATE(), GETDATE(), 'UR0001', 'Y')");
            // a relation is listed from either side; a deleted item is not listed
            Sql("INSERT INTO FILEFOLDERRELATION (FID, FIDBELONGSTO) VALUES ('FL93000001', 'FD00000001'), ('FD93000000', 'FL93000001'), ('FL93000001', 'FL93000002')");
            string token = Token();
            // The relation rows are read in both directions: FL93000001 relates to FD00000001 as
            // FID, and FD93000000 relates to it as FIDBELONGSTO. The related file FL93000002 has
            // FILEDELETEFLAG Y, so it must not appear.
            string file = Get("GetFileRelations?TokenID=" + token + "&FileID=FL93000001");
            Assert.Contains("<StatusCode>0</StatusCode>", file);
            Assert.Contains("<FileID>FD00000001</FileID>", file);
            Assert.Contains(@"<Location>Projects</Location>", file);
            Assert.DoesNotContain("FL93000002", file);
            // From the folder's side, the file's Location is its path under Projects, joined by a
            // backslash, with its description.
            string folder = Get("GetFolderRelations?TokenID=" + token + "&FolderID=FD93000000");
            Assert.Contains("<FolderID>FL93000001</FolderID>", folder);
            Assert.Contains(@"<Location>Projects\plan.txt</Location>", folder);
            Assert.Contains("the plan", folder);
        }

        [Fact]
        public void BehindATokenTheApiSearchesByTwoIndexesWhenTheSecondGivesNoCondition()
        {
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PP1346', 'Region1346', 'TEXT'), ('PQ1346', 'Team1346', 'TEXT')");
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILEDELETEFLAG) VALUES ('FL13460001', 'report1346.txt', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 'N')");
            // The file holds both values, North for Region1346 and Blue for Team1346.
            Sql("INSERT INTO FILEPROPERTIES (FILEID, PROPERTYID, PROPERTYVALUE) VALUES ('FL13460001', 'PP1346', 'North'), ('FL13460001', 'PQ1346', 'Blue')");
            // a condition may be left empty (the criteria are then joined by AND)
            string criteria = "<Criteria><Criterion><IndexName>Region1346</IndexName><Condition></Condition><ComparisionCriteria></ComparisionCriteria><IndexValue>North</IndexValue><ProfileName></ProfileName></Criterion>"
                + "<Criterion><IndexName>Team1346</IndexName><Condition></Condition><ComparisionCriteria></ComparisionCriteria><IndexValue>Blue</IndexValue><ProfileName></ProfileName></Criterion></Criteria>";
            // Both criteria leave Condition and ComparisionCriteria empty, and the file must still
            // be found. LookIn is empty and SearchFor=FILES.
            string found = Get("SearchByProfile?TokenID=" + Token() + "&ProfileData=" + System.Uri.EscapeDataString(criteria) + "&LookIn=&SearchFor=FILES");
            Assert.Contains("<StatusCode>0</StatusCode>", found);
            Assert.Contains("<FFID>FL13460001</FFID>", found);
        }

        [Fact]
        public void BehindATokenTheApiSearchesAUserGroupIndexByAGroupNameWithAnUnderscore()
        {
            Sql("INSERT INTO GROUPMASTER (GROUPID, GROUPNAME) VALUES ('GR0346', 'Sales_1346')");
            // A USERGROUP index stores a group id, here GR0346, rather than the group's name.
            Sql("INSERT INTO PROPERTIES (PROPERTYID, PROPERTYNAME, DATATYPE) VALUES ('PR1346', 'Owner1346', 'USERGROUP')");
            Sql("INSERT INTO CONTAINER (FILEID, FILENAME, FOLDERID, FILECREATEDDATE, FILEMODIFIEDDATE, OWNERID, FILEDELETEFLAG) VALUES ('FL13460002', 'deal1346.txt', 'FD00000001', GETDATE(), GETDATE(), 'UR0001', 'N')");
            Sql("INSERT INTO FILEPROPERTIES (FILEID, PROPERTYID, PROPERTYVALUE) VALUES ('FL13460002', 'PR1346', 'GR0346')");
            string criteria = "<Criteria><Criterion><IndexName>Owner1346</IndexName><Condition></Condition><ComparisionCriteria></ComparisionCriteria><IndexValue>Sales_1346</IndexValue><ProfileName></ProfileName></Criterion></Criteria>";
            // The search gives the group's name, Sales_1346, with its underscore. The file holding
            // that group's id must still be found.
            string found = Get("SearchByProfile?TokenID=" + Token() + "&ProfileData=" + System.Uri.EscapeDataString(criteria) + "&LookIn=&SearchFor=FILES");
            Assert.Contains("<StatusCode>0</StatusCode>", found);
            Assert.Contains("<FFID>FL13460002</FFID>", found);
        }
    }
}
