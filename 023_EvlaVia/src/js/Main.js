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
function RefreshTreeFromProperty() { __doPostBack('', 'FillGrid_EXPLORERMODE##'); }
// a grid row's hover image: the plain grid draws none
function AddImage(row) { }
function RemoveImage(row) { }
// the tree's focused node: its key is the first of the path the tree posts (TreeMain_FK); the workflow lists
// (WFLOW...) are filled by "FillGrid##", the other nodes by the explorer's refresh
function TreeMain_FocusedNodeChanged() {
  var key = (field('TreeMain_FK').value || '').split('|')[0];
  __doPostBack('', /^WF/.test(key) ? 'FillGrid##' : 'FillGrid_EXPLORERMODE##');
}
// the workflow grid's context menu acts on its focused row (the instance; a row clicked is focused by the grid's
// post-back): the pages open in WFProcessWindow
function ContextMenuWFGrid_ItemClick(name) {
  var row = document.querySelector('#GrdWrkFlowMaster tr.dxgvFocusedRow, #GrdWrkFlowMaster tr.dxFocused'), id = row ? row.getAttribute('data-key') : null;
  if (!id) return;
  var tree = (field('TreeMain_FK').value || '').split('|')[0], url = null;
  if (name == 'Next Action') url = 'WFProcess.aspx?WFID=' + id + '&TREETAG=' + tree;
  else if (name == 'DELEGATE') url = 'WFDelegateTask.aspx?WFINSID=' + id;
  else if (name == 'WFDocsList') url = 'WFDocsList.aspx?INSTANCEID=' + id + '&FILEID=&FILENAME=';
  else if (name == 'Workflow History') url = 'WF_WorkFlowHistory.aspx?INSTANCEID=' + id + '&FILEID=&FILENAME=';
  if (url) { WFProcessWindow.SetContentUrl(url); WFProcessWindow.Show(); }
}
