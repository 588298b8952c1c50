// The explorer's (Main.aspx) client functions that its code-behind calls in the scripts it registers, in their plainest
// form: the page's plain layout sizes itself, so the sizing functions keep only the values the page posts back.
function field(id) { return document.getElementById(id) || { style: {} }; }
function HideProcessWindow() { field('lpProcess').style.display = 'none'; }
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
