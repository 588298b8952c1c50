// The explorer's (Main.aspx) client functions that its code-behind calls in the scripts it registers, in their plainest
// form: the page's plain layout sizes itself, so the sizing functions keep only the values the page posts back.
function field(id) { return document.getElementById(id) || { style: {} }; }
function HideProcessWindow() { field('lpProcess').style.display = 'none'; if (window.WFProcessWindow && WFProcessWindow.Hide) WFProcessWindow.Hide(); }
function SetPanelSize(treeWidth, docViewerWidth, profileWidth) { field('hdndocviewerwidth').value = docViewerWidth; field('hdnprofilepanelwidth').value = profileWidth; }
function AdjustGridSize() { }
function AdjustGridSize_WF1() { }
function setShowDocViewer(show) { field('hdnshowdocviewer').value = show; }
function SetImportToFolderID(folderID) { field('HdnImportToFolderID').value = folderID; }
// the tree is drawn again by the post-back that fills the grid with its focused folder
function RefreshVirtualTree() { }
// (once the page is there: a script the post-back registers runs before the tree's focused folder is in the form)
function RefreshTreeFromProperty() { if (document.readyState == 'loading') document.addEventListener('DOMContentLoaded', RefreshTreeFromProperty); else __doPostBack('', 'FillGrid_EXPLORERMODE##'); }
// a grid row's hover image: the plain grid draws none
function AddImage(row) { }
function RemoveImage(row) { }
// Alerts and reminders (issue 102): Main's page methods asked on load and then every 30 seconds (ShowPersonalTaskReminder
// gives the reminders due in the minute it is asked). GetTaskIndicators gives the user's new alerts
// ("EVENTID,title,content,1,EVENTTYPE,REFID"), each opened in turn in ASPxPopupControl1 (PopupAlert marks it shown);
// PendingReminder (on load) and ShowPersonalTaskReminder the reminders due ("USERID,TASKID,TASKTITLE,DUEDATE,MEMBERID,
// MEMBERNAME,TASKID,..."), each opened in turn in ASPxPopupControl3 (Task_Reminder, which closes it by CloseReminder).
var alrQueue = { ASPxPopupControl1: [], ASPxPopupControl3: [] }, alrSeen = {};
function alrShow(win) {
  var w = window[win];
  if (!w || w.GetVisible() || !alrQueue[win].length) return;
  mnuOpen(alrQueue[win].shift(), win == 'ASPxPopupControl1' ? 'Alert' : 'Reminder', win);
  w.GetMainElement().style.cssText += ';left:auto;top:auto;right:12px;bottom:12px;width:440px;height:' + (win == 'ASPxPopupControl1' ? 200 : 260) + 'px';
}
// an alert once; a reminder again only after its minute
function alrAdd(win, key, url, ms) { if (alrSeen[key] > Date.now()) return; alrSeen[key] = Date.now() + ms; alrQueue[win].push(url); alrShow(win); }
function alrReminders(r) {
  var v = (r || '').split(','), q = encodeURIComponent;
  for (var i = 1; i + 4 < v.length; i += 5) alrAdd('ASPxPopupControl3', v[i], 'Task_Reminder.aspx?TASKID=' + q(v[i]) + '&TASKTITLE=' + q(v[i + 1]) + '&DUEDATE=' + q(v[i + 2]) + '&MEMBERID=' + q(v[i + 3]) + '&MEMBERNAME=' + q(v[i + 4]), 120000);
}
function alrAsk(first) {
  var q = encodeURIComponent;
  mnuPage('GetTaskIndicators', {}).then(function (list) {
    (list || []).forEach(function (a) { var v = a.split(','), ref = v.pop(), type = v.pop(); v.pop(); alrAdd('ASPxPopupControl1', 'E' + v[0], 'PopupAlert.aspx?EventId=' + q(v[0]) + '&TaskTitle=' + q(v[1]) + '&TaskContent=' + q(v.slice(2).join(',')) + '&TaskId=' + q(ref) + '&EventType=' + q(type), Infinity); });
  });
  if (first === true) mnuPage('PendingReminder', {}).then(alrReminders);
  mnuPage('ShowPersonalTaskReminder', {}).then(alrReminders);
}
window.addEventListener('load', function () {
  if (!window.ASPxPopupControl1 || !window.ASPxPopupControl3) return;
  Object.keys(alrQueue).forEach(function (n) { var w = window[n], hide = w.Hide; w.Hide = function () { hide.call(w); alrShow(n); }; });   // the next one once it closes
  alrAsk(true); setInterval(alrAsk, 30000);
});
function CloseReminder() { ASPxPopupControl3.Hide(); }
function CloseAlert() { ASPxPopupControl1.Hide(); }
// The preview panel (Main's cbpdf_Callback on cbViewer): a click on a document's row (which posts the row's selection)
// asks, once the page is back, for its preview ("<id>||<name>||0"); a PDF it may show is named in hdnPDFFileData
// ("id♠name♠..."), and GetFileData opens it in the PDF viewer's frame through ViewPdf and pdfblob.
function GetFileData(id, name) {
  var f = field('pdfviewer1_ifrmPDFViewer'); f.style.width = '100%'; f.style.height = '600px';
  f.src = 'ViewPdf.aspx?file=' + encodeURIComponent('pdfblob.aspx?FID=' + id + '&FNAME=' + encodeURIComponent(name));
}
// the preview's Full screen (shown for a text or spreadsheet document): previewdoc shows the document previewed in a window
// of the screen's size, MODE its height
function ShowFullScreen() {
  var a = (sessionStorage.getItem('asked') || '').split('||'), t = document.querySelector('[name^="xlsviewer1$"]') ? 'SpreadSheet' : 'RTF', q = encodeURIComponent;
  window.open('previewdoc.aspx?MODE=' + screen.availHeight + '&DOCTYPE=' + t + '&FILEID=' + q(a[0]) + '&FILENAME=' + q(a[1] || ''), 'FullScreen', 'width=' + screen.availWidth + ',height=' + screen.availHeight);
}
// the viewer's buttons: Preview as PDF (Main's OpenPDFFile answers a PDF's address, NORIGHTS, or nothing for another
// document, which pdfblobconverted sends converted, as an attachment: it is shown from the browser's copy) opens the PDF
// as the viewer does (ViewPdf); Download downloads the document shown, as the row menu's Download; Close hides the viewer
// (its callback with "show" false)
function PreviewAsPDF() {
  var a = (sessionStorage.getItem('asked') || '').split('||'), q = encodeURIComponent;
  mnuPage('OpenPDFFile', {}).then(function (r) {
    if (r == 'NORIGHTS') return alert(window.mnuNoRight);
    return r || fetch('pdfblobconverted.aspx?FID=' + q(a[0]) + '&FNAME=' + q(a[1] || '')).then(function (x) { return x.blob(); }).then(URL.createObjectURL);
  }).then(function (u) { if (u) mnuOpen('ViewPdf.aspx?file=' + q(u), 'Preview as PDF'); });
}
function DownloadPreviewed() { var id = (sessionStorage.getItem('asked') || '').split('||')[0]; if (id) window.open('DownloadFile.aspx?FLID=' + encodeURIComponent(id) + '&EVENT=3', '_blank'); }
function CloseViewer() { sessionStorage.removeItem('asked'); __doPostBack('cbViewer', 'RESIZERIGHTPANEL##' + (parseInt(field('hdndocviewerwidth').value) || 0) + '##false'); }
document.addEventListener('click', function (e) {
  var row = e.target.closest ? e.target.closest('#GrdMain tr') : null, name = row && row.querySelector('td[data-field="NAME"]');
  var cell = row && row.querySelector('td[data-field="ID"]'), id = cell ? cell.textContent : '';
  if (name && id.indexOf('FL') == 0 && !e.ctrlKey) sessionStorage.setItem('preview', id + '||' + name.textContent + '||0');
}, true);
window.addEventListener('load', function () {
  var data = JSON.parse(field('hdnPDFFileData').value || '{}').PDFILEDATA, ask = sessionStorage.getItem('preview');
  var asked = (sessionStorage.getItem('asked') || '').split('||');
  if (data && data.indexOf(asked[0]) == 0) GetFileData(asked[0], asked[1]);
  if (!ask) return;
  sessionStorage.removeItem('preview'); sessionStorage.setItem('asked', ask);
  field('xlsSize').value = JSON.stringify({ xlsHeight: 600, xlsWidth: 800 });
  __doPostBack('cbViewer', ask);
});
// the right panel's Notes button: the notes of the document whose row is focused, else of the one last previewed
// (DocNotes-RightPnl; its edit button opens DocumentNotes)
function ShowNotesPanel() {
  var cell = document.querySelector('#GrdMain tr.dxgvFocusedRow td[data-field="ID"]');
  var id = cell ? cell.textContent : (sessionStorage.getItem('asked') || '').split('||')[0];
  if (id) window.open('DocNotes-RightPnl.aspx?FID=' + encodeURIComponent(id), 'DocNotes', 'width=420,height=520');
}
// the tree's focused node: its key is the first of the path the tree posts (TreeMain_FK); the workflow lists
// (WFLOW...), the link lists (MWSL-SL/RL/SR) and a node chosen after them (which shows the explorer's grid again) are
// filled by "FillGrid##", the other nodes by the explorer's refresh
function TreeMain_FocusedNodeChanged() {
  var key = (field('TreeMain_FK').value || '').split('|')[0], grid = document.getElementById('GrdMain');
  __doPostBack('', /^(WF|MWSL-)/.test(key) || (grid && grid.offsetParent === null) ? 'FillGrid##' : 'FillGrid_EXPLORERMODE##');
}
// the workflow grid's context menu acts on its focused row (the instance; a row clicked is focused by the grid's
// post-back): the pages open in WFProcessWindow; a cancel (with its reason) goes by callbackMain, ownership and the
// priority toggle by Main's page methods, and the grid is filled again (its "REFRESHGRID" callback)
function ContextMenuWFGrid_ItemClick(name, parent) {
  mnuHideMenus();
  var row = document.querySelector('#GrdWrkFlowMaster tr.dxgvFocusedRow, #GrdWrkFlowMaster tr.dxFocused'), id = row ? row.getAttribute('data-key') : null;
  if (!id) return;
  var tree = (field('TreeMain_FK').value || '').split('|')[0], url = null;
  if (name == 'Next Action' || parent && parent.name == 'Next Action') url = 'WFProcess.aspx?WFID=' + id + '&TREETAG=' + tree + (parent ? '&TRANSID=' + encodeURIComponent(name) : '');
  else if (name == 'DELEGATE') url = 'WFDelegateTask.aspx?WFINSID=' + id;
  else if (name == 'WFDocsList') url = 'WFDocsList.aspx?INSTANCEID=' + id + '&FILEID=&FILENAME=';
  else if (name == 'Workflow History') url = 'WF_WorkFlowHistory.aspx?INSTANCEID=' + id + '&FILEID=&FILENAME=';
  if (url) { WFProcessWindow.SetContentUrl(url); WFProcessWindow.Show(); }
  else if (name == 'Cancel Workflow') { var why = prompt('Reason for cancelling the workflow:'); if (why != null) callbackMain.PerformCallback('CANCELFROMWFGRID##' + id + '##' + why); }
  else if (name == 'TAKEOWNERSHIP' || name == 'Priority') mnuPage(name == 'Priority' ? 'SetWFPriority' : 'TakeOwnership', { InstanceID: id }).then(function () { GrdWrkFlowMaster.PerformCallback('REFRESHGRID'); });
  else if (name == 'SURRENDEROWNERSHIP') mnuPage('SurrenderOwnership', { InstanceID: id }).then(function () { GrdWrkFlowMaster.PerformCallback('REFRESHGRID'); });
}
// a workflow cancelled from the grid: the grid without it
window.addEventListener('load', function () { if (window.callbackMain_result == 'CANCELFROMWFGRID') GrdWrkFlowMaster.PerformCallback('REFRESHGRID'); });
// the row's menu is made by the server for the row right-clicked (the grid's callback with its instance focuses it, and
// Main's WorkflowGridMenu gives Next action the step's actions and offers Take or Surrender ownership), then shown again
// at the same place once the page is back
function mnuWFGridMenu(key, x, y) { sessionStorage.setItem('wfGridMenuAt', JSON.stringify({ key: key, x: x, y: y })); GrdWrkFlowMaster.PerformCallback(key); }
window.addEventListener('load', function () {
  var at = JSON.parse(sessionStorage.getItem('wfGridMenuAt') || 'null'), row = at && document.querySelector('#GrdWrkFlowMaster tr[data-key="' + at.key + '"]');
  sessionStorage.removeItem('wfGridMenuAt'); sessionStorage.setItem('wfGridMenuFor', row ? at.key : '');
  if (row) row.querySelector('td').dispatchEvent(new MouseEvent('contextmenu', { bubbles: true, clientX: at.x, clientY: at.y }));
});
// Log out when the browser is idle (Options; hdnMainIdleTime, in minutes, 0: never; Options' OK sets it anew): a use of
// the explorer or of a page in its windows' frames starts the count again; at its end Main's killSession ends the session
// and the login page opens
var mainUsed = Date.now(), mainUses = ['mousemove', 'mousedown', 'keydown', 'wheel', 'touchstart'];
function mainUse() { mainUsed = Date.now(); }
mainUses.forEach(function (n) { document.addEventListener(n, mainUse, true); });
document.addEventListener('load', function (x) { try { var d = x.target.contentDocument; if (d) mainUses.forEach(function (n) { d.addEventListener(n, mainUse, true); }); } catch (e) { } }, true);
window.addEventListener('load', function () {
  var t = setInterval(function () { var idle = parseInt(field('hdnMainIdleTime').value) * 60000; if (idle > 0 && Date.now() - mainUsed >= idle) { clearInterval(t); mnuPage('killSession', {}).then(function () { location.href = 'Default.aspx'; }); } }, 5000);
});
// Closing the explorer's tab or window ends the session (Main's Logout_TabClose). The explorer's own post-backs and
// navigations (also those its windows start) raise the browser's navigate event first, which a closed tab does not (one
// that left the page here, such as a download, counts for a minute); the windows it opens keep the session.
var mainLeft = 0;
if (window.navigation) navigation.addEventListener('navigate', function (e) { if (!e.hashChange) mainLeft = Date.now(); });
window.addEventListener('pagehide', function () {
  if (window.navigation && Date.now() - mainLeft > 60000) fetch('Main.aspx/Logout_TabClose', { method: 'POST', keepalive: true, headers: { 'Content-Type': 'application/json; charset=utf-8' }, body: '{}' });
});
