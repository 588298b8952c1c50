/*
 * Checks a set of small behaviours across Main and its dialogs, with the constructor logging in
 * and decode on. Some tests only look for a line in a served script or page. Others seed folders,
 * profiles, signature request rows or statuses in SQL, post a callback, and read back the database
 * or the re-rendered page.
 */
using System.Net;
using Xunit;

namespace EvlaVia.Tests
{
    /// <summary>Main's menus, a folder's profiles, captions, relations, images, a
    /// folder deleted from the tree, a new status, a new index.</summary>
    [Collection("site")]
    public class PagesMenusCaptionsTests : SitePage
    {
        public PagesMenusCaptionsTests(SiteFixture site) : base(site, hidden: true, decode: true) { Login(); }

        [Fact]
        public void MainsRowMenuIsMovedInToFitTheWindow()
        {
            // The menu's top is clamped so its bottom stays in the window. For example, a click at
            // y 700 with a 200 px menu in an 800 px window gives min(700, 600) = 600.
            Assert.Contains("Math.min(x.clientY, window.innerHeight - m.offsetHeight)", Get("js/MainMenus.js"));
        }

        [Fact]
        public void MainsWorkflowMenuIsHiddenWithTheOtherMenus()
        {
            // All three context menus are hidden in one loop, and the workflow grid's menu must be
            // among them.
            Assert.Contains("['ContextMenuMainGrid', 'ContextMenuEmptyGrid', 'ContextMenuWFGrid'].forEach", Get("js/MainMenus.js"));
        }

        /// <summary>
        /// Seeds a profile and an empty folder, opens the folder's Profiles tab, saves with the
        /// profile picked, and then reads FOLDERSTRUCTURE.PROFID.
        /// </summary>
        [Fact]
        public void AProfilePickedInAFoldersPropertiesIsSaved()
        {
            Sql("INSERT INTO PROFILE (PROFILEID, PROFILENAME, PROFILEDESC) VALUES ('PF5001', 'Lease50', 'Leases')");
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00005001', 'Leases50', '0', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            const string url = "PropertyForm.aspx?FID=FD00005001";
            string form = Post(url, Get(url), "__EVENTARGUMENT", "Profiles");
            // The Profiles callback's answer lists the profile as a default choice with a
            // Description column.
            Assert.Matches("name=\"gvProfileDefault\"[^>]*value='PF5001'", form);
            Assert.Contains("<th>Description</th>", form);
            // PerformSave's ## parts begin with the picked profile id, and the other values are
            // posted as they stand.
            Post(url, form, "__EVENTARGUMENT", "PerformSave##PF5001##0##1##0", "txtName", "Leases50", "txtDesc", "");
            Assert.Equal("PF5001", Sql("SELECT PROFID FROM FOLDERSTRUCTURE WHERE FOLDERID = 'FD00005001'"));
        }

        [Fact]
        public void CaptionsSayWhatTheyAre()
        {
            string props = Get("PropertyForm.aspx?FID=FD00000001");
            // Each raw control name or placeholder caption must be absent from the properties
            // page, whether it appears as cell text or quoted.
            foreach (string raw in new[] { ">_Blank<", ">ASPx Check Box1<", ">Chk Property Display<", ">Column_subfolders<", "\"Alert_Delete\"", "\"Up Sec\"", "\"Rem All Sec\"" })
                Assert.DoesNotContain(raw, props);
            Assert.Contains("<th>Condition</th><th>Profile</th>", Get("AdvancedSearch.aspx"));
            Assert.DoesNotContain("<th>USERTYPE</th>", Get("Users_Groups.aspx"));
            string main = Get("Main.aspx");
            // The explorer grid keeps a PATH column, but its header is hidden.
            Assert.Contains("<th style=\"display:none;\">PATH</th>", Post("Main.aspx", main, "__EVENTARGUMENT", "FillGrid_EXPLORERMODE##", "TreeMain", "FD00000001|0"));
            // a signature request's event log names the file of each event
            Sql("INSERT INTO SIGNREQUEST_MASTER (TOKENID, USERID, CREATED_DATE, STATUS) VALUES ('TK5001', 'UR0001', GETDATE(), 1)");
            Sql("INSERT INTO SIGNREQUEST_FILEINFO (TOKENID, FILEID, FILENAME) VALUES ('TK5001', 'FL00000001', 'pact50.pdf')");
            Sql("INSERT INTO SIGNREQUEST_HISTORY (TOKENID, FILEID, ACTIVITY, ACTIVITYDATE) VALUES ('TK5001', 'FL00000001', 'Viewed', GETDATE())");
            // [\s\S]* spans lines, so the File header and the event's file name only need to
            // appear in that order somewhere on the page.
            Assert.Matches("<th>No.</th><th>File</th>[\\s\\S]*<td data-field=\"FILENAME\">pact50.pdf</td>", Get("SignReqSummary.aspx?tokenid=TK5001"));
        }

        [Fact]
        public void ARelationRowClickedEnablesRemove()
        {
            // Focusing a relation row calls RelationFocused, and the page's script enables
            // DeleteRelation.
            string page = Get("RelationForm.aspx?FID=FL00000001");
            Assert.Contains("\"FocusedRowChanged\":\"RelationFocused\"", page);
            Assert.Contains("GetItemByName('DeleteRelation').SetEnabled(true)", page);
        }

        [Fact]
        public void TheImagesThePagesNameAreThere()
        {
            // Each image path is requested with the case it is written with here, and each must
            // answer 200.
            foreach (string image in new[] { "images/Task/Blank.png", "images/Task/Attachment.png", "images/delete.png", "images/folder/1.png", "images/task/task_done.png", "images/Misc/addtofav.svg", "Images/Search/SaveSearch.png", "Images/misc/removefromfav.svg" })
                Assert.Equal(HttpStatusCode.OK, http.GetAsync(site.Url + image).Result.StatusCode);
            const string task = "DocumentTask.aspx?TaskType=P&TID=";
            // Creates a personal task with RBPriority H and then lists personal tasks only. The
            // list must show task_priority.png.
            Post(task, Get(task), "TxtTaskDetails", "Call the bank 50", "DtDueDate", "2031-05-01 10:00", "RBPriority", "H", "BtnSave", "Save");
            string list = Post("TaskMain.aspx", Get("TaskMain.aspx"), "__EVENTARGUMENT", "ShowTasks", "btnTaskIn$Checked", "0", "btnPersonal$Checked", "1");
            Assert.Contains("<img src=\"images/Task/task_priority.png\"", list);
        }

        [Fact]
        public void AFolderDeletedFromTheTreeLeavesIt()
        {
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00005011', 'Archive50', '0', GETDATE(), GETDATE(), 'UR0001', 1, 1, 'N')");
            Sql("INSERT INTO FOLDERSTRUCTURE (FOLDERID, FOLDERNAME, FOLDERHEADER, FOLDERCREATEDATE, FOLDERMODIFIEDDATE, OWNERID, ICONID, HASCHILD, FOLDERDELETEFLAG) VALUES ('FD00005012', 'Old50', 'FD00005011', GETDATE(), GETDATE(), 'UR0001', 1, 0, 'N')");
            // DeleteFileFolderList names the child folder, and the tree node posted is the child,
            // then its parent, then 0.
            string page = Post("Main.aspx", Get("Main.aspx"), "__EVENTARGUMENT", "DeleteFileFolderList##FD00005012##false", "TreeMain", "FD00005012|FD00005011|0");
            Assert.Equal("Y", Sql("SELECT FOLDERDELETEFLAG FROM FOLDERSTRUCTURE WHERE FOLDERID = 'FD00005012'"));
            // The re-rendered page still holds the parent folder but no longer the deleted child.
            Assert.Contains("data-key=\"FD00005011\"", page);
            Assert.DoesNotContain("data-key=\"FD00005012\"", page);
        }

        [Fact]
        public void ANewStatusIsInTheStatusMenuOnceItsWindowCloses()
        {
            string main = Get("Main.aspx");
            // The status window's CloseUp handler posts UpdateContextMenu##TOUPDATE, which the
            // test then posts itself.
            Assert.Matches("\"CloseUp\":\"[^\"]*FlagEntry[^\"]*UpdateContextMenu##TOUPDATE", main);
            string entry = Get("FlagEntry.aspx");
            // The capture is the value of the option just before </select>.
            string icon = System.Text.RegularExpressions.Regex.Match(entry, "<option[^>]*value=\"([^\"]+)\"[^>]*>[^<]*</option>\\s*</select>").Groups[1].Value;   // the list's last icon (PagesMenusTests takes the first one no status has)
            Post("FlagEntry.aspx", entry, "__EVENTARGUMENT", "Save", "txtStatusName", "Signed50", "cmbFlag", icon);
            // The menu rebuilt after the save holds an FLGDV## item with the new FLAGID.
            Assert.Contains("data-item-name=\"FLGDV##" + Sql("SELECT FLAGID FROM FLAGMASTER WHERE FLGNAME = 'Signed50'") + "##", Post("Main.aspx", main, "__EVENTARGUMENT", "UpdateContextMenu##TOUPDATE"));
        }

        [Fact]
        public void ANewIndexSavedClosesItsWindowOnceThePageIsThere()
        {
            // If the document is still loading, the close script waits for DOMContentLoaded, so it
            // runs only once the page's elements exist.
            Assert.Contains("if (document.readyState == 'loading') { document.addEventListener('DOMContentLoaded', Win_Close_Refresh); return; }", Get("AddProperties.aspx?ID=-1"));
        }
    }
}
