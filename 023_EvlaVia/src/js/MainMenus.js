// The explorer's (Main.aspx) toolbar and menus in their plainest form: each item opens its page, with the query string
// the page reads, in the popup Main declares for it (GeneralWindow, or GeneralWindowNoRefresh for the workflow pages),
// for the folder focused in the tree (TreeMain) or the item focused in the grid (GrdMain); and the functions the pages
// call on the explorer around them (parent.update_folder, parent.Renam_Close, parent.RefreshGrid ...).
function mnuTreeID() { var k = document.getElementById('TreeMain_FK'); return k && k.value ? k.value.split('|')[0] : ''; }
function mnuRow() { return document.querySelector('#GrdMain tr.dxgvFocusedRow'); }
function mnuCell(field) { var r = mnuRow(), c = r && r.querySelector('td[data-field="' + field + '"]'); return c ? c.textContent : ''; }
// the focused row's ID is its key (GrdMain's KeyFieldName): the workspace's lists (favourites ...) draw no ID column
function mnuRowID() { var r = mnuRow(); return r ? r.getAttribute('data-key') : ''; }
// the grid's focused item, else the tree's folder (and whether it was picked in the grid: Rename reads it)
function mnuItem() { var id = mnuRowID(); return id ? { id: id, name: mnuCell('NAME'), grid: true } : { id: mnuTreeID(), name: mnuTreeName(), grid: false }; }
function mnuTreeName() { var a = document.querySelector('#TreeMain li.dxtlFocusedNode > a'); return a ? a.textContent : ''; }
function mnuOpen(url, header, win) {
  var w = window[win || 'GeneralWindow'];
  if (!w || !w.SetContentUrl) { window.open(url, '_blank'); return; }
  w.SetHeaderText(header || '');
  var e = w.GetMainElement();
  w.SetContentUrl(url); w.Show();
  if (!e.querySelector('.mnuClose')) { var x = document.createElement('a'); x.href = '#'; x.className = 'mnuClose'; x.textContent = '\u2715'; x.style.cssText = 'float:right;padding:2px 8px'; x.onclick = function () { w.Hide(); return false; }; e.insertBefore(x, e.firstChild); }
}
// a grid item's value of the grid's cp_values ("ID|...|OWNERID|ICON|TOKENID|..."): its owner (7), its public link (9);
// a tree folder's is not in the page
function mnuValue(id, i) { var v = (window.GrdMain && GrdMain.cp_values || []).filter(function (r) { return r.split('|')[0] == id; })[0]; return v ? v.split('|')[i] : ''; }
// the link lists (GrdShare): the focused row's link; the list filled again, the live or the expired one as shown (the
// expired one's toolbar offers Delete, the requests' history Signing certificate), or the other one (flip: the
// Show/hide buttons; cmbSR: the signature requests' days)
function mnuToken() { var r = document.querySelector('#GrdShare tr.dxgvFocusedRow'); return r ? r.getAttribute('data-key') : ''; }
function mnuLinks(flip) {
  var lt = mnuTreeID().replace('MWSL-', ''), d = document.querySelector('#SharedLinkToolbar [data-item-name="' + (lt == 'SR' ? 'TISIGNCERT' : 'TIDELETESL') + '"]');
  var v = !!(d && d.offsetParent) != !!flip ? 'E' : 'A';
  HideGeneralWindow();
  __doPostBack('', { SL: 'FILLSHARELINK##' + v, RL: 'FILLREQUESTLINK##' + v, SR: 'FILLSIGNREQUEST##' + v + document.getElementById('cmbSR').value }[lt] || 'FillGrid##');
}
document.addEventListener('click', function (x) { if (/^btnShowHide(Link|SR)$/.test(x.target.id)) { x.preventDefault(); mnuLinks(true); } });
document.addEventListener('change', function (x) { if (x.target.id == 'cmbSR') mnuLinks(); });
// the grid's rows marked by Ctrl+click (again: unmarked; a plain click on a row drops them), kept for the folder listed
// across the page's post-backs (a right-click makes the row's menu on the server)
function mnuMarked() { var m = JSON.parse(sessionStorage.getItem('mnuMarked') || 'null'); return m && m.fd == mnuTreeID() ? m.ids : []; }
function mnuMark(ids) {
  sessionStorage.setItem('mnuMarked', JSON.stringify({ fd: mnuTreeID(), ids: ids }));
  document.querySelectorAll('#GrdMain tr[data-key]').forEach(function (r) { var c = r.querySelector('td[data-field="ID"]'); r.classList.toggle('mnuMarked', !!c && ids.indexOf(c.textContent) >= 0); });
}
document.addEventListener('click', function (x) {
  var r = x.target.closest && x.target.closest('#GrdMain tr[data-key]'), c = r && r.querySelector('td[data-field="ID"]');
  if (!c || !x.ctrlKey) { if (r) sessionStorage.removeItem('mnuMarked'); return; }
  x.stopPropagation(); x.preventDefault();
  var ids = mnuMarked(), i = ids.indexOf(c.textContent); if (i < 0) ids.push(c.textContent); else ids.splice(i, 1); mnuMark(ids);
}, true);
document.addEventListener('DOMContentLoaded', function () { var s = document.createElement('style'); s.textContent = '#GrdMain tr.mnuMarked td { background: #cfe0f5; }'; document.head.appendChild(s); mnuMark(mnuMarked()); });
// the actions whose pages and post-backs ask no right (delete one item, import, upload and scanned files, change owner,
// ownership): the right they need asked first (Main's CheckFileFolderRights), else the code's message (A49, mnuNoRight)
function mnuRight(id, right, go) { mnuPage('CheckFileFolderRights', { FFID: id, FR: right }).then(function (r) { if (r == 'T') go(); else alert(window.mnuNoRight); }); }
function mnuNeed(id, what) { if (!id) alert('Select ' + (what || 'a folder or file') + ' first.'); return !!id; }

// ToolbarMain (ClientSideEvents ItemClick), ContextMenuMainGrid (a grid row) and ContextMenuEmptyGrid (the tree's folder)
function OnMainMenuItemClick(s, e) {
  var n = e.item.name, it = mnuItem(), fd = mnuTreeID(), q = encodeURIComponent;
  if (s && s.name != 'ToolbarMain' && s.name != 'ContextMenuMainGrid') it = { id: fd, name: mnuTreeName(), grid: false };
  mnuHideMenus();
  switch (n) {
    case 'TIHome': location.href = 'Main.aspx'; break;
    case 'TIRefresh': __doPostBack('', 'FillGrid_EXPLORERMODE##'); break;
    case 'TINewCabinet': mnuOpen('NewCabinet.aspx', 'New cabinet'); break;
    case 'TINewFolder': if (mnuNeed(fd, 'a cabinet or folder')) mnuOpen('NewFolder.aspx?PID=' + q(fd), 'New folder'); break;
    case 'TINewRecord': if (mnuNeed(fd, 'a folder')) mnuOpen('RTNNewRecord.aspx?FDID=' + q(fd) + '&CallFromRecord=1', 'New record'); break;
    case 'TIImport': case 'TIImportFile': if (mnuNeed(fd, 'a folder')) mnuRight(fd, 'NEWFILE', function () { mnuOpen('ImportFileEx.aspx?FDID=' + q(fd), 'Import'); }); break;
    case 'TIUploadFile': if (mnuNeed(fd, 'a folder')) mnuRight(fd, 'NEWFILE', function () { mnuOpen('UploadFile.aspx?FolderID=' + q(fd), 'Upload'); }); break;
    case 'TIScan': if (mnuNeed(fd, 'a folder')) mnuRight(fd, 'NEWFILE', function () { mnuOpen('SylaLin.aspx?FDID=' + q(fd), 'Scanned files'); }); break;
    case 'TIDownload': if (mnuNeed(mnuRowID(), 'a file')) window.open('DownloadFile.aspx?FLID=' + q(mnuRowID()) + '&EVENT=3', '_blank'); break;
    case 'TIDelete': if (mnuNeed(it.id)) mnuRight(it.id, 'OVERWRITEANDDELETE', function () { if (confirm('Delete ' + it.name + '?')) __doPostBack('', 'DeleteFileFolderList##' + it.id + '##' + it.grid); }); break;
    case 'TIRecycleBin': mnuOpen('RecycleBin.aspx', 'Recycle bin'); break;
    case 'TIEmailSender': mnuOpen('EmailSenderJobList.aspx', 'Email sender'); break;
    case 'TIUsersGroups': mnuOpen('Users_Groups.aspx', 'Users and groups'); break;
    case 'TINewStatus': mnuOpen('FlagEntry.aspx', 'New status', 'GeneralWindowNoRefresh'); break;   // FlagEntry closes it (parent._GeneralWindowNoRefresh)
    case 'TIOptions': mnuOpen('Option.aspx', 'Options'); break;   // its two-factor "Manage" opens TwoFAAuthApp
    case 'TIAuditTrail': mnuOpen('AuditTrail.aspx?FID=&Mode=1', 'Audit trail'); break;
    case 'TIWorkflows': mnuOpen('WFList.aspx', 'Workflows'); break;
    case 'TISiteURL': mnuOpen('DefaultSiteURL.aspx', 'Site address'); break;   // the address the links hand out (WEBHOST)
    case 'TIEmailConfig': mnuOpen('EmailConfiguaration.aspx', 'E-mail settings', 'PopupEmailConfig'); break;
    case 'TIProfileProperty': mnuOpen('ProfileProperty.aspx', 'Profiles and indexes'); break;   // its Add and Edit open AddProfile / AddProperties
    case 'TICFindDuplicate': mnuOpen('FindDuplicates.aspx', 'Find duplicates'); break;   // shown with the analytics tools (ShowAnalyticsTool)
    case 'TIEforms': location.href = 'eForms/eFormHome.aspx'; break;
    case 'TITasks': location.href = 'TaskMain.aspx'; break;
    // Security: the property form, whose Security tab edits the item's users and groups (AddSecurity is its picker)
    case 'Properties': case 'Security': if (mnuNeed(it.id)) mnuOpen('PropertyForm.aspx?FID=' + q(it.id), 'Properties'); break;
    case 'Profile': if (mnuNeed(it.id)) mnuOpen('ViewProfile.aspx?FID=' + q(it.id), 'Profile'); break;
    case 'Rename': if (mnuNeed(it.id)) mnuOpen('Rename.aspx?FID=' + q(it.id + '*' + it.grid + '*' + it.name), 'Rename'); break;
    case 'Relation': if (mnuNeed(it.id, 'a file')) mnuOpen('RelationForm.aspx?FID=' + q(it.id), 'Relations'); break;
    case 'Ownership': if (mnuNeed(it.id)) mnuRight(it.id, 'CHANGEOWNER', function () { mnuOpen('Ownership.aspx?FFID=' + q(it.id) + '&OWNERSHIPID=', 'Ownership'); }); break;
    case 'ChangeOwner': if (mnuNeed(it.id)) mnuRight(it.id, 'CHANGEOWNER', function () { mnuOpen('ChangeOwner.aspx?FFID=' + q(it.id) + '&OWNERID=' + q(mnuValue(it.id, 7)), 'Change owner'); }); break;
    case 'NewVersion': if (mnuNeed(mnuRowID(), 'a file')) mnuOpen('ImportNewVersion.aspx?FID=' + q(mnuRowID()) + '&FName=' + q(mnuCell('NAME')), 'New version'); break;
    // check out / undo check-out: Main's page methods, then the grid again (its lock icon)
    case 'CheckOut': case 'UndoCheckOut': if (mnuNeed(mnuRowID(), 'a file')) mnuPage(n == 'CheckOut' ? 'CheckOutFile' : 'UndoCheckOutFile', { FileID: mnuRowID(), FileName: mnuCell('NAME') }).then(function (r) { if (r != 'SUCCESS') alert(r); RefreshGrid(); }); break;
    case 'Versions': if (mnuNeed(mnuRowID(), 'a file')) mnuOpen('VersionViewer.aspx?FID=' + q(mnuRowID()), 'Versions'); break;
    case 'QuickEmail': if (mnuNeed(mnuRowID(), 'a file')) mnuOpen('QuickEmail.aspx?FFID=' + q(mnuRowID()) + '&FILENAME=' + q(mnuCell('NAME')) + '&Path=', 'E-mail'); break;
    case 'Notes': if (mnuNeed(mnuRowID(), 'a file')) mnuOpen('DocumentNotes.aspx?FFID=' + q(mnuRowID()), 'Notes'); break;
    case 'Task': if (mnuNeed(mnuRowID(), 'a file')) mnuOpen('DocumentTask.aspx?TaskType=TO&TID=&FID=' + q(mnuRowID()) + '&FNAME=' + q(mnuCell('NAME')), 'Task'); break;
    case 'AddToFavourites': if (mnuNeed(it.id)) __doPostBack('', 'ADDTOFAV##' + it.id); break;
    case 'RemoveFromFavourites': if (mnuNeed(it.id)) __doPostBack('', 'REMOVEFROMFAV##' + it.id); break;
    // links of the grid's item (else the tree's folder): shared link (the grid's document only, also from the link lists'
    // toolbar), public link (SHARELINK), signature request; a
    // request link uploads into the tree's folder; the pages close through the functions below
    case 'TINEWSL': if (mnuNeed(mnuRowID(), 'a document')) mnuOpen('CreateSharedLink.aspx?MODE=N&FFID=' + q(mnuRowID()), 'Shared link'); break;
    case 'PublicLink': if (mnuNeed(it.id)) mnuOpen('SharedLinkConfig.aspx?MODE=' + (mnuValue(it.id, 9) ? 'E' : 'N') + '&FFID=' + q(it.id) + '&TOKENID=' + q(mnuValue(it.id, 9)) + '&NAMEPATH=' + q(it.name), 'Public link'); break;
    case 'TINEWRL': if (mnuNeed(fd, 'a folder')) mnuOpen('createreqlink.aspx?MODE=N&LOC=' + q(fd), 'Request link'); break;
    case 'TINEWSR': if (mnuNeed(mnuRowID(), 'a PDF file')) mnuOpen('CreateSignRequest.aspx?MODE=N&LOC=' + q(mnuRowID()), 'Signature request'); break;
    // the link lists' toolbar (tree MWSL-SL shared links, MWSL-RL request links, MWSL-SR signature requests): the focused
    // row's link is edited or resent on its page, expired, deleted or cancelled by Main's page methods (the list then
    // again), its history, summary or signing certificate shown
    case 'TIEDITSL': case 'TIRESENDSL': case 'TIEXPIRYSL': case 'TIDELETESL': case 'TIREPORTSL': case 'TISUMMARYSR': case 'TICANCELREQSR': case 'TISIGNCERT':
      var tk = mnuToken(), lt = fd.replace('MWSL-', ''), page = lt == 'RL' ? 'createreqlink.aspx' : 'CreateSharedLink.aspx';
      if (!mnuNeed(tk, 'a link')) break;
      if (n == 'TIEDITSL' || n == 'TIRESENDSL' && lt != 'SR') mnuOpen(page + '?MODE=' + (n == 'TIEDITSL' ? 'E' : 'R') + '&TOKENID=' + q(tk), e.item.GetText());
      else if (n == 'TIRESENDSL') mnuPage('ResendLinkSignReq', { tokenid: tk }).then(function (r) { alert(r); mnuLinks(); });
      else if (n == 'TIEXPIRYSL' || n == 'TIDELETESL') { if (confirm((n == 'TIDELETESL' ? 'Delete' : 'Expire') + ' this link?')) mnuPage('Delete_ExpireSharedLink', { TokenID: tk, Mode: n == 'TIDELETESL' ? 'D' : 'E', LinkType: lt }).then(function (r) { if (r != 'T') alert('The link was not changed.'); mnuLinks(); }); }
      else if (n == 'TICANCELREQSR') { if (confirm('Cancel this signature request?')) mnuPage('CancelSignRequest', { tokenid: tk }).then(function () { mnuLinks(); }); }
      else if (n == 'TISUMMARYSR') mnuOpen('SignReqSummary.aspx?tokenid=' + q(tk), e.item.GetText(), 'GeneralWindowNoRefresh');
      else mnuOpen('rptShareHistory.aspx?LINK=' + (n == 'TISIGNCERT' ? 'SR' : lt) + '&TOKENID=' + q(tk), e.item.GetText());
      break;
    // a document edited in the browser (EditDocument in GeneralWindowEditDocument): a type the editors take (CanEditInMelranex:
    // RTF or SpreadSheet), the right to make its versions (CheckRightsEditInMelranex says why not), not open in the editor
    case 'EditDocument':
      var fl = mnuRowID(), nm = mnuCell('NAME');
      if (mnuNeed(fl, 'a file')) mnuPage('CanEditInMelranex', { FileName: nm }).then(function (t) {
        if (t != 'RTF' && t != 'SpreadSheet') return alert(nm + ' cannot be edited in the browser.');
        mnuPage('CheckRightsEditInMelranex', { FileID: fl }).then(function (m) { return m || mnuPage('IsOpenInMelranex', { FileID: fl }); }).then(function (m) {
          if (m == 'T') alert(nm + ' is already open for editing.'); else if (m != 'F') alert(m);
          else mnuOpen('EditDocument.aspx?MODE=E&DOCTYPE=' + t + '&FILEID=' + q(fl) + '&FILENAME=' + q(nm), nm, 'GeneralWindowEditDocument');
        });
      });
      break;
    // the workflow reports (the toolbar's Reports, the workflow nodes' mnuReport): ShowReport with its name
    case 'AReport1': case 'AReport2': case 'AReport3': case 'PReport1': case 'PReport2': case 'PReport3': mnuOpen('ShowReport.aspx?reportName=' + n, e.item.GetText(), 'ReportWindow'); break;
    case 'Clear Status': if (mnuNeed(it.id)) __doPostBack('', 'ClearStatus##' + it.id); break;
    // cut / copy: the rows marked (Ctrl+click) and the row right-clicked, with the tree's folder they are listed in; paste
    // into the folder right-clicked in the tree, or a folder's row: Main's grid callback moves or copies them there (its
    // messages say why not) and lists the tree's folder again
    case 'Cut': case 'Copy':
      var ids = mnuMarked(); if (mnuRowID() && ids.indexOf(mnuRowID()) < 0) ids.push(mnuRowID());
      if (mnuNeed(ids.join(''), 'files or folders')) { sessionStorage.setItem('mnuClip', JSON.stringify({ op: n.toUpperCase(), ids: ids.join(','), from: fd })); mnuMark([]); }
      break;
    case 'Paste':
      var clip = JSON.parse(sessionStorage.getItem('mnuClip') || 'null'), to = /^FD/.test(it.id) ? it.id : fd;
      if (!clip) alert('Cut or copy files or folders first.');
      else if (mnuNeed(to, 'a folder')) GrdMain.PerformCallback('CutCopyFileFolderList##' + clip.op + '##' + clip.ids + '##' + to + '####' + clip.from);
      break;
    default:
      if (mnuWorkflowItem(e.item)) break;
      // the administrator's count and list reports (TIReportCountReport1..5, TIReportListReport1..5): ReportViewer builds
      // the one named on its post-back; a list report's Param2 (the users, groups, profile or folder it is for) is left empty: all
      if (/^TIReport(Count|List)Report\d$/.test(n)) { mnuOpen('ReportViewer.aspx?reportName=' + n + (n.indexOf('TIReportList') == 0 ? '&Param2=' : ''), e.item.GetText()); break; }
      // a document status (FLGDV##<flag>##<icon>) set on the item; an e-mail template (mnuEmlTemp,<id>) for the grid's file
      if (n.indexOf('FLGDV##') == 0) { if (mnuNeed(it.id)) __doPostBack('', n + '##' + it.id); break; }
      if (n.indexOf('mnuEmlTemp,') == 0) { if (mnuNeed(mnuRowID(), 'a file')) mnuOpen('EmailTemplates_client.aspx?FFID=' + q(mnuRowID()) + '&FNM=' + q(mnuCell('NAME')) + '&ID=' + q(n.split(',')[1]), 'E-mail'); break; }
      // an e-form of the New menu ("TIEForms♠<id>") opens through Main's post-back; the others go to the server as before
      if (n.indexOf('TIEForms\u2660') == 0) __doPostBack('', 'OPENEFORM\u2660\u2660' + n.split('\u2660')[1]);
      else if (s && s.PerformCallback) s.PerformCallback(n);
  }
}
// Main's search buttons: the advanced and the profile search
function OnAdvanceSearchClick(s, e) { e.processOnServer = false; mnuOpen('AdvancedSearch.aspx', 'Advanced search'); }
// the search box (btnSearchMain_new1, or _new2 once a search shows it): its button or Enter posts "LoadSearch<box>",
// which runs btnSearchMain_Click for that box
function mnuSearchBox() { var b = document.getElementById('btnSearchMain_new2'); return b && b.style.display != 'none' && b.value ? 'btnSearchMain_new2' : 'btnSearchMain_new1'; }
function mnuSearch(box) { box = box || mnuSearchBox(); var o = document.getElementById(box); if (o && o.value.trim()) __doPostBack('', 'LoadSearch' + box); }
document.addEventListener('keydown', function (x) { if (x.key == 'Enter' && /^btnSearchMain_new[12]$/.test(x.target.id)) { x.preventDefault(); mnuSearch(x.target.id); } });
function OnProfileSearchClick(s, e) { e.processOnServer = false; mnuOpen('ProfileSearch.aspx', 'Profile search'); }

// the context menus: shown where the grid's row, the tree's folder or the workflow grid's row is right-clicked, moved
// in to fit the window
function mnuHideMenus() { ['ContextMenuMainGrid', 'ContextMenuEmptyGrid', 'ContextMenuWFGrid'].forEach(function (id) { var m = document.getElementById(id); if (m) m.style.display = 'none'; }); }
document.addEventListener('contextmenu', function (x) {
  var row = x.target.closest('#GrdMain tr[data-key]'), node = x.target.closest('#TreeMain li[data-key]'), wf = x.target.closest('#GrdWrkFlowMaster tr[data-key]');
  var m = document.getElementById(row ? 'ContextMenuMainGrid' : node ? 'ContextMenuEmptyGrid' : wf ? 'ContextMenuWFGrid' : '');
  if (!m) return;
  x.preventDefault();
  if (row) { GrdMain.SetFocusedRowIndex(GrdMain.rows().indexOf(row)); }
  if (wf) GrdWrkFlowMaster.SetFocusedRowIndex(GrdWrkFlowMaster.rows().indexOf(wf));
  // a tree node right-clicked becomes the focused one (its path, key first, as the tree posts it)
  if (node && !node.classList.contains('dxtlFocusedNode')) {
    var path = [], li; for (li = node; li; li = li.parentElement.closest('#TreeMain li[data-key]')) path.push(li.getAttribute('data-key'));
    document.getElementById('TreeMain_FK').value = path.join('|');
    document.querySelectorAll('#TreeMain li.dxtlFocusedNode').forEach(function (f) { f.classList.remove('dxtlFocusedNode'); }); node.classList.add('dxtlFocusedNode');
  }
  if (row && sessionStorage.getItem('wfMenuFor') != mnuRowID()) { mnuWorkflowMenu(mnuRowID(), GrdMain.rows().indexOf(row), x.clientX, x.clientY); return; }
  if (wf && sessionStorage.getItem('wfGridMenuFor') != wf.getAttribute('data-key')) { mnuWFGridMenu(wf.getAttribute('data-key'), x.clientX, x.clientY); return; }
  m.style.cssText = 'display:block;position:fixed;background:#fff;border:1px solid #888;z-index:900;left:0;top:0';
  m.style.left = Math.max(0, Math.min(x.clientX, window.innerWidth - m.offsetWidth)) + 'px';
  m.style.top = Math.max(0, Math.min(x.clientY, window.innerHeight - m.offsetHeight)) + 'px';
});
document.addEventListener('click', function (x) { if (!x.target.closest('#ContextMenuMainGrid,#ContextMenuEmptyGrid,#ContextMenuWFGrid')) mnuHideMenus(); });
document.addEventListener('DOMContentLoaded', function () {
  mnuHideMenus();
  // the pages name the popups also under their client names (parent._GeneralWindow.Hide() ...)
  ['GeneralWindow', 'GeneralWindowNoRefresh', 'WinDocBrowser'].forEach(function (n) { if (window[n] && window[n].Hide) window['_' + n] = window[n]; });
});

// What the pages call on the explorer around them
function HideGeneralWindow() { if (window.GeneralWindow && GeneralWindow.Hide) GeneralWindow.Hide(); if (window.GeneralWindowNoRefresh && GeneralWindowNoRefresh.Hide) GeneralWindowNoRefresh.Hide(); }
// the grid filled again as it shows: a search's results (Main's SearchRefresh, from the session), else the folder's list
function RefreshGrid() { HideGeneralWindow(); if (document.getElementById('hdnAppMode').value == 'Search') GrdMain.PerformCallback('SearchRefresh'); else __doPostBack('', 'FillGrid_EXPLORERMODE##'); }
function update_folder() { RefreshGrid(); }
// (a cabinet made, a workflow started or a step done) the focused node's grid filled again, which draws the tree again
function update_cabinet() { HideGeneralWindow(); TreeMain_FocusedNodeChanged(); }
function Renam_Close(kind) { RefreshGrid(); }
function RefreshOnProfileChange() { RefreshGrid(); }
function closeOwnerShipForm() { RefreshGrid(); }
function closeChangeOwner() { RefreshGrid(); }
function RefreshTasks() { HideGeneralWindow(); }
// a search's result (the session's DTSEARCH) is listed by Main's "LoadSearch"; the free search names it FREESEARCH
function UpdateMain() { HideGeneralWindow(); __doPostBack('', 'LoadSearch'); }
function UpdatemainSearch(what) { HideGeneralWindow(); __doPostBack('', what == 'FREESEARCH' ? 'LoadSearch' : what); }
// a status that keeps a version (Main's FLGDV post-back) asks for the version's note: VersionNote reads the status and file
// from the session
function OpenVersionNotes() { if (document.readyState == 'loading') document.addEventListener('DOMContentLoaded', OpenVersionNotes); else mnuOpen('VersionNote.aspx', 'Version notes'); }
// the search options saved (Options.aspx): the popup closes, the search box reads them on its next search
function updateSearchOptions() { HideGeneralWindow(); }
// a link saved from the link lists shows there (mnuLinks); a public link made shows in its grid row (its TOKENID)
function CloseSharedWindow() { if (/^MWSL-/.test(mnuTreeID())) mnuLinks(); else HideGeneralWindow(); }
function CloseRequestWindow() { CloseSharedWindow(); }
function CloseSignRequestWindow() { CloseSharedWindow(); }
function closePublicLink() { RefreshGrid(); }
function ShowSaveSearch() { mnuOpen('SaveSearch.aspx', 'Save search'); }

// The grid row's "Workflow" submenu (Main's GenerateWorkMenu): built by the server for the right-clicked document
// (callbackMain "WORKFLOW##<id>", whose result is the item's running instance or -1), then shown again at the same place once the page is back.
function mnuInstance(id) { return sessionStorage.getItem('wfMenuFor') == id && sessionStorage.getItem('wfMenuInst') || '-1'; }
function mnuWorkflowMenu(id, i, x, y) {
  sessionStorage.setItem('wfMenuAt', JSON.stringify({ id: id, i: i, x: x, y: y }));
  callbackMain.PerformCallback('WORKFLOW##' + id);
}
window.addEventListener('load', function () {
  var at = JSON.parse(sessionStorage.getItem('wfMenuAt') || 'null'), row = at && window.GrdMain && GrdMain.rows()[at.i];
  sessionStorage.removeItem('wfMenuAt');
  if (!row || row.getAttribute('data-key') != at.id) { sessionStorage.removeItem('wfMenuFor'); return; }
  sessionStorage.setItem('wfMenuFor', at.id); sessionStorage.setItem('wfMenuInst', window.callbackMain_result || '-1');
  row.querySelector('td').dispatchEvent(new MouseEvent('contextmenu', { bubbles: true, clientX: at.x, clientY: at.y }));
});
function mnuPage(name, args) { return fetch('Main.aspx/' + name, { method: 'POST', headers: { 'Content-Type': 'application/json; charset=utf-8' }, body: JSON.stringify(args) }).then(function (r) { return r.json(); }).then(function (r) { return r.d; }); }
// its items: a workflow to start (its WFID), the instance's step, actions (transition ids), ownership, cancel, delegate,
// and the documents, history and action report; the pages open in GeneralWindowNoRefresh
function mnuWorkflowItem(item) {
  var p = item.parent || {}, n = item.name, id = mnuRowID(), name = mnuCell('NAME'), inst = mnuInstance(id), q = encodeURIComponent;
  var doc = '&FILEID=' + q(id) + '&FILENAME=' + q(name), win = 'GeneralWindowNoRefresh';
  if (n == 'Workflow') return true;
  if (n == 'WFDocsList') mnuOpen('WFDocsList.aspx?INSTANCEID=' + inst + doc, 'Documents', win);
  else if (n == 'Workflow History') mnuOpen('WF_WorkFlowHistory.aspx?INSTANCEID=' + inst + doc, 'History', win);
  else if (n == 'WFActionReportMain') mnuOpen('wfActionReport.aspx?INSTANCEID=' + inst + doc, 'Action report', win);
  else if (n == 'OPENSTEP') mnuOpen('WFProcessEx.aspx?WFID=' + inst + '&TREETAG=WFLOWMW', 'Step', win);
  else if (n == 'TAKEOWNERSHIP' || n == 'SURRENDEROWNERSHIP') mnuPage(n == 'TAKEOWNERSHIP' ? 'TakeOwnership' : 'SurrenderOwnership', { InstanceID: inst }).then(function () { sessionStorage.removeItem('wfMenuFor'); });
  else if (n == 'CANCELWF') { var why = prompt('Reason for cancelling the workflow:'); if (why != null) callbackMain.PerformCallback('CANCELWF##' + inst + '##' + why); }
  else if (n == 'DELEGATE') mnuPage('CanDelegateWFTask', { InstanceID: inst, TreeTag: 'WFLOWMW' }).then(function (r) { if (r == 'T') mnuOpen('WFDelegateTask.aspx?WFINSID=' + inst, 'Delegate', win); else alert('This task cannot be delegated.'); });
  else if (p.name != 'Workflow' || n == 'Workflow') return false;
  else if (inst != '-1') mnuOpen('WFProcess.aspx?WFID=' + inst + '&TREETAG=WFLOWMW&TRANSID=' + q(n), 'Action', win);
  else mnuPage('ValidateWFInitiateFile', { FFID: id, WFID: n, FFNAME: name }).then(function (r) {
    var why = { DR: 'A workflow cannot be started on a drawer.', RIGHTS: 'You have no rights to start a workflow on this item.', WF: 'This item is already in a workflow.', PR: 'This workflow is not offered for the item\'s profile.' }[r];
    if (why) alert(why); else mnuOpen('WFInitiate.aspx?WFID=' + q(n) + '&DOCID=' + q(id), 'Start workflow', win);
  });
  return true;
}
