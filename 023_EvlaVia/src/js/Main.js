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
// The preview panel (Main's cbpdf_Callback on cbViewer): a click on a document's row (which posts the row's selection)
// asks, once the page is back, for its preview ("<id>||<name>||0"); a PDF it may show is named in hdnPDFFileData
// ("id♠name♠..."), and GetFileData opens it in the PDF viewer's frame through ViewPdf and pdfblob.
function GetFileData(id, name) {
  var f = field('pdfviewer1_ifrmPDFViewer'); f.style.width = '100%'; f.style.height = '600px';
  f.src = 'ViewPdf.aspx?file=' + encodeURIComponent('pdfblob.aspx?FID=' + id + '&FNAME=' + encodeURIComponent(name));
}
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
