<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Main" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web.ASPxTreeList" TagPrefix="dxtl" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web.ASPxScheduler" TagPrefix="dxs" %>
<%@ Register Src="~/Controls/XLSViewer.ascx" TagName="XLSViewer" TagPrefix="uc" %>
<%@ Register Src="~/Controls/RTFViewerNew.ascx" TagName="RTFViewerNew" TagPrefix="uc" %>
<%@ Register Src="~/Controls/GDViewer.ascx" TagName="GDViewer" TagPrefix="uc" %>
<%@ Register Src="~/Controls/dvEmailReader.ascx" TagName="dvEmailReader" TagPrefix="uc" %>
<%@ Register Src="~/Controls/PDFViewer.ascx" TagName="PDFViewer" TagPrefix="uc" %>
<%-- The explorer: the controls its code-behind (Main.aspx.cs) declares, in their plainest working markup; the
     tree (cabinets and folders), the file grid, the preview panel and the search box with the events it handles. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Explorer</title><link rel="stylesheet" href="css/site.css" /><script src="js/Main.js"></script></head>
<body>
<script src="js/MainMenus.js"></script>
<script>var mnuNoRight = '<%= HttpUtility.JavaScriptStringEncode(EvlaVia.Common.GetMessage("A49")) %>';</script>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <asp:HiddenField ID="HdnImportToFolderID" runat="server" />
  <asp:HiddenField ID="hdnMainIdleTime" runat="server" />
  <asp:HiddenField ID="hdnOpenTaskInNewPage" runat="server" />
  <asp:HiddenField ID="hdnshowdocviewer" runat="server" />
  <asp:HiddenField ID="hdnshowprofile" runat="server" />
  <asp:HiddenField ID="hdnprofilepanelwidth" runat="server" />
  <asp:HiddenField ID="hdndocviewerwidth" runat="server" />
  <asp:HiddenField ID="hdnEnableActivex" runat="server" />
  <asp:HiddenField ID="hdnWInstID" runat="server" />
  <asp:HiddenField ID="hdnLastSelectedID" runat="server" />
  <asp:HiddenField ID="hdnWFGridfilter" runat="server" />
  <dx:ASPxLoadingPanel ID="lpProcess" runat="server" />
  <dx:ASPxGlobalEvents ID="ASPxGlobalEvents1" runat="server" />
  <%-- its "LOGOUT" answered (LOGOUTSUCCESS): logout.aspx ends the session and opens the login page --%>
  <dx:ASPxCallback ID="callbackMain" runat="server" OnCallback="callbackMain_Callback" ClientSideEvents-CallbackComplete="function(s, e) { if (e.result == 'LOGOUTSUCCESS') location.href = 'logout.aspx'; }" />
  <asp:HiddenField ID="hdn_Openvlt_Mode" runat="server" />
  <dx:ASPxHiddenField ID="xlsSize" runat="server" />
  <dx:ASPxSplitter ID="ASPxSplitter1" runat="server"><Panes><dx:SplitterPane Name="Tree" /><dx:SplitterPane Name="Content"><Panes><dx:SplitterPane Name="Explorer"><Panes><dx:SplitterPane Name="Grid" /><dx:SplitterPane Name="DocViewer" /><dx:SplitterPane Name="Profile" /></Panes></dx:SplitterPane></Panes></dx:SplitterPane></Panes></dx:ASPxSplitter>
  <dx:ASPxPanel ID="ASPxPanel1" runat="server" />
  <asp:UpdatePanel ID="UPToolbar" runat="server" UpdateMode="Conditional" OnUnload="UPToolbar_Unload"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <%-- the toolbar's logo: About (AboutDV) in the popup Main declares for it --%>
  <asp:ImageButton ID="ImageButton1" runat="server" ImageUrl="~/images/blank.png" ToolTip="About" OnClientClick="mnuOpen('AboutDV.aspx', 'About', 'popupAboutDVWindow'); return false;" />
  <dx:ASPxMenu ID="ToolbarMain" runat="server" OnItemClick="ToolbarMain_ItemClick" ClientSideEvents-ItemClick="OnMainMenuItemClick"><Items><dx:MenuItem Name="TIHome" Text="Home" /><dx:MenuItem Name="TIRefresh" Text="Refresh" /><dx:MenuItem Name="TINew" Text="New"><Items><dx:MenuItem Name="TINewCabinet" Text="Cabinet" /><dx:MenuItem Name="TINewFolder" Text="Folder" /><dx:MenuItem Name="TIEForms" Text="E-forms" /></Items></dx:MenuItem><dx:MenuItem Name="TINewRecord" Text="New record" /><dx:MenuItem Name="TIImport" Text="Import"><Items><dx:MenuItem Name="TIImportFile" Text="Files" /><dx:MenuItem Name="TIUploadFile" Text="Upload" /></Items></dx:MenuItem><dx:MenuItem Name="TIScan" Text="Scanned files" /><dx:MenuItem Name="TIDownload" Text="Download" /><dx:MenuItem Name="TIDelete" Text="Delete" /><dx:MenuItem Name="TITasks" Text="Tasks" NavigateUrl="TaskMain.aspx" /><dx:MenuItem Name="TIAdmin" Text="Admin"><Items><dx:MenuItem Name="TIEforms" Text="E-forms" /><dx:MenuItem Name="TIEmailSender" Text="Email sender" /><dx:MenuItem Name="TIUsersGroups" Text="Users and groups" /><dx:MenuItem Name="TINewStatus" Text="New status" /><dx:MenuItem Name="TIOptions" Text="Options" /><dx:MenuItem Name="TIAuditTrail" Text="Audit trail" /><dx:MenuItem Name="TIWorkflows" Text="Workflows" /><dx:MenuItem Name="TISiteURL" Text="Site address" /><dx:MenuItem Name="TIEmailConfig" Text="E-mail settings" /><dx:MenuItem Name="TIProfileProperty" Text="Profiles and indexes" /></Items></dx:MenuItem><dx:MenuItem Name="abttitle" Text="Reports"><Items><dx:MenuItem Name="AReport1" Text="No of Steps Completed for all Workflow" /><dx:MenuItem Name="AReport2" Text="Number of Steps Completed for Selected Workflow" /><dx:MenuItem Name="AReport3" Text="Percentage of Workflows Completing(No Completed final step)." /></Items></dx:MenuItem><dx:MenuItem Name="TIReport" Text="Report" /><dx:MenuItem Name="TIReportCount" Text="Report count"><Items><dx:MenuItem Name="TIReportCountReport1" Text="Documents by type" /><dx:MenuItem Name="TIReportCountReport2" Text="Documents by cabinet" /><dx:MenuItem Name="TIReportCountReport3" Text="Documents by owner" /><dx:MenuItem Name="TIReportCountReport4" Text="Checked-out documents by user" /><dx:MenuItem Name="TIReportCountReport5" Text="OCR status" /></Items></dx:MenuItem><dx:MenuItem Name="TIReportList" Text="Report list"><Items><dx:MenuItem Name="TIReportListReport1" Text="Checked-out documents" /><dx:MenuItem Name="TIReportListReport2" Text="Documents by profile" /><dx:MenuItem Name="TIReportListReport3" Text="Documents by owner" /><dx:MenuItem Name="TIReportListReport4" Text="Document versions" /><dx:MenuItem Name="TIReportListReport5" Text="Group members" /></Items></dx:MenuItem><dx:MenuItem Name="TICFindDuplicate" Text="Find duplicates" /><dx:MenuItem Name="TIRecycleBin" Text="Recycle bin" /></Items></dx:ASPxMenu>
  <asp:UpdatePanel ID="UPBTNFOLDERSEARCH" runat="server" UpdateMode="Conditional" OnUnload="UPBTNFOLDERSEARCH_Unload"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButtonEdit ID="btnFolderSearch_1" runat="server" />
  <dx:ASPxButtonEdit ID="btnFolderSearch_2" runat="server" />
  <asp:UpdatePanel ID="UPMainTree" runat="server" UpdateMode="Conditional" OnUnload="UPMainTree_Unload"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dxtl:ASPxTreeList ID="TreeMain" runat="server" OnCustomCallback="TreeMain_CustomCallback" OnVirtualModeCreateChildren="TreeMain_VirtualModeCreateChildren" OnVirtualModeNodeCreated="TreeMain_VirtualModeNodeCreated" OnVirtualModeNodeCreating="TreeMain_VirtualModeNodeCreating" OnHtmlDataCellPrepared="TreeMain_HtmlDataCellPrepared" KeyFieldName="ID" ParentFieldName="PARENTID" ClientSideEvents-FocusedNodeChanged="function(s, e) { TreeMain_FocusedNodeChanged(); }" />
  <asp:UpdatePanel ID="UPFolderSearch" runat="server" UpdateMode="Conditional" OnUnload="UPFolderSearch_Unload"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dxtl:ASPxTreeList ID="FolderSearchTree" runat="server" KeyFieldName="ID" ParentFieldName="PARENTID" />
  <asp:UpdatePanel ID="UPSearchTree" runat="server" UpdateMode="Conditional" OnUnload="UPSearchTree_Unload"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <%-- the saved searches (SSNO#TYPEOFSEARCH, named SSNAME): a click runs one (RefineOrExecute "E": ExecuteSearch, then
       the result is listed) or opens its criteria ("R": the page of its kind, 0 free, 1 advanced, 2 profile search) --%>
  <dxtl:ASPxTreeList ID="SearchTree" runat="server" KeyFieldName="SSNO" ParentFieldName="PARENTID" ClientSideEvents-FocusedNodeChanged="function(s, e) { var k = s.closest('li').getAttribute('data-key').split('#'); if (k[0] != 'SS-999') mnuPage('RefineOrExecute', { SID: k[0] }).then(function (r) { if (r == 'R') mnuOpen(['Search', 'AdvancedSearch', 'ProfileSearch'][k[1]] + '.aspx?SID=' + k[0], 'Search'); else mnuPage('ExecuteSearch', { SID: k[0] }).then(UpdateMain); }); }"><Columns><dxtl:TreeListDataColumn FieldName="SSNAME" /></Columns></dxtl:ASPxTreeList>
  <asp:UpdatePanel ID="UPBtnSearch" runat="server" UpdateMode="Conditional" OnUnload="UPBtnSearch_Unload"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnSaveSearchMain" runat="server" Text="Save search" AutoPostBack="false" ClientSideEvents-Click="function(s, e) { ShowSaveSearch(); }" />
  <%-- Refine search opens Advanced search with the criteria of the search shown (the session's DSSAVESEARCH, SID=R) --%>
  <dx:ASPxButton ID="btnRefineSearchMain" runat="server" Text="Refine search" AutoPostBack="false" ClientSideEvents-Click="function(s, e) { mnuOpen('AdvancedSearch.aspx?SID=R', 'Advanced search'); }" />
  <asp:UpdatePanel ID="UpTopFreeSearch" runat="server" UpdateMode="Conditional" OnUnload="UpTopFreeSearch_Unload"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:Panel ID="explorerToolbar" runat="server"></asp:Panel>
  <dx:ASPxButton ID="btnHome" runat="server" Text="Home" />
  <dx:ASPxMenu ID="mnuSaveSearch" runat="server" />
  <dx:ASPxButtonEdit ID="btnSearchMain_new1" runat="server" />
  <dx:ASPxButtonEdit ID="btnSearchMain_new2" runat="server" />
  <input type="button" id="btnSearchGo" value="Search" onclick="mnuSearch()" />
  <dx:ASPxButton ID="btnSearchOptions" runat="server" Text="Search options" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ mnuOpen('Options.aspx', 'Search options'); }" />
  <table><tr><td id="searchsep" runat="server"></td></tr></table>
  <dx:ASPxButton ID="btnAdvanceSearch" runat="server" Text="Advanced search" AutoPostBack="false" ClientSideEvents-Click="OnAdvanceSearchClick" />
  <dx:ASPxButton ID="btnProfileSearch" runat="server" Text="Profile search" AutoPostBack="false" ClientSideEvents-Click="OnProfileSearchClick" />
  <%-- the workflow reports (ShowReport, WF_REPORTS): the managers' under the toolbar's Reports (abttitle), the participants'
       here (hidden until a workflow node shows it); each opens in ReportWindow --%>
  <dx:ASPxMenu ID="mnuReport" runat="server" ClientVisible="false" ClientSideEvents-ItemClick="OnMainMenuItemClick"><Items><dx:MenuItem Name="abttitleparticipated" Text="Participated" /><dx:MenuItem Name="PReport1" Text="No of Days Taken to Complete Workflow" /><dx:MenuItem Name="PReport2" Text="Elapsed Time and Avg. Elapsed Time for each Steps in a Workflow" /><dx:MenuItem Name="PReport3" Text="Average Delay Days" /></Items></dx:ASPxMenu>
  <asp:HiddenField ID="hdnfldsearchin" runat="server" />
  <dx:ASPxLabel ID="lblSearchIn" runat="server" />
  <dx:ASPxButtonEdit ID="btnSearchIn_Main" runat="server" />
  <dx:ASPxMenu ID="mnuExporter" runat="server" />
  <asp:Panel ID="sharelinkToolbar" runat="server"></asp:Panel>
  <dx:ASPxMenu ID="SharedLinkToolbar" runat="server" ClientSideEvents-ItemClick="OnMainMenuItemClick"><Items><dx:MenuItem Name="TINEWSL" Text="New shared link" /><dx:MenuItem Name="TIEDITSL" Text="Edit" /><dx:MenuItem Name="TIDELETESL" Text="Delete" /><dx:MenuItem Name="TIEXPIRYSL" Text="Expiry" /><dx:MenuItem Name="TIRESENDSL" Text="Resend" /><dx:MenuItem Name="TIREPORTSL" Text="Report" /><dx:MenuItem Name="TINEWRL" Text="New request link" /><dx:MenuItem Name="TINEWSR" Text="New signature request" /><dx:MenuItem Name="TISUMMARYSR" Text="Summary" /><dx:MenuItem Name="TICANCELREQSR" Text="Cancel request" /><dx:MenuItem Name="TISIGNCERT" Text="Signing certificate" /></Items></dx:ASPxMenu>
  <dx:ASPxButton ID="btnShowHideLink" runat="server" Text="Show/hide" />
  <dx:ASPxLabel ID="lblSR" runat="server" Text="Show" />
  <dx:ASPxComboBox ID="cmbSR" runat="server" SelectedIndex="0"><Items><dx:ListEditItem Text="Last 90 days" Value="90" /><dx:ListEditItem Text="Last 180 days" Value="180" /><dx:ListEditItem Text="All" Value="All" /></Items></dx:ASPxComboBox>
  <dx:ASPxButton ID="btnShowHideSR" runat="server" Text="Show/hide" />
  <asp:UpdatePanel ID="UPMainTabs" runat="server" UpdateMode="Conditional" OnUnload="UPMainTabs_Unload"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxGridViewExporter ID="gvExporter" runat="server" />
  <dx:ASPxGridView ID="GrdMain" runat="server" KeyFieldName="ID" OnDataBound="GrdMain_DataBound" OnCustomCallback="GrdMain_CustomCallback" OnHtmlDataCellPrepared="GrdMain_HtmlDataCellPrepared" OnHtmlRowCreated="GrdMain_HtmlRowCreated" OnHtmlRowPrepared="GrdMain_HtmlRowPrepared" OnCustomColumnSort="GrdMain_CustomColumnSort" OnInit="GrdMain_Init" OnDataBinding="GrdMain_DataBinding" />
  <%-- the link lists' and the workflow lists' grids are hidden until their tree node shows them (FillGrid##) --%>
  <dx:ASPxGridView ID="GrdShare" runat="server" ClientVisible="false" KeyFieldName="TOKENID" OnHtmlDataCellPrepared="GrdShare_HtmlDataCellPrepared" OnDataBinding="GrdShare_DataBinding" />
  <dx:ASPxGridView ID="GrdWrkFlowMaster" runat="server" ClientVisible="false" KeyFieldName="INSTANCEID" OnCustomCallback="GrdWrkFlowMaster_CustomCallback" OnHtmlDataCellPrepared="GrdWrkFlowMaster_HtmlDataCellPrepared" OnDataBound="GrdWrkFlowMaster_DataBound" OnDataBinding="GrdWrkFlowMaster_DataBinding" />
  <div id="wfFrame" runat="server"></div>
  <dxs:ASPxScheduler ID="SchCalendar" runat="server" />
  <asp:HiddenField ID="hdnAppMode" runat="server" />
  <asp:HiddenField ID="hdnSection" runat="server" />
  <dx:ASPxLoadingPanel ID="lpMainGrid" runat="server" />
  <dx:SplitterContentControl ID="SplitterContentControl1" runat="server" />
  <asp:UpdatePanel ID="UPMainPreview" runat="server" UpdateMode="Conditional" OnUnload="UPMainPreview_Unload"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxCallbackPanel ID="cbViewer" runat="server" OnCallback="cbpdf_Callback" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" />
  <dx:ASPxButton ID="btnFullScreen" runat="server" Text="Full screen" AutoPostBack="false" ClientSideEvents-Click="function(s, e) { ShowFullScreen(); }" />
  <dx:ASPxButton ID="btnPreviewPDF" runat="server" Text="Preview as PDF" AutoPostBack="false" ClientSideEvents-Click="function(s, e) { PreviewAsPDF(); }" />
  <dx:ASPxButton ID="btnDownload" runat="server" Text="Download" AutoPostBack="false" ClientSideEvents-Click="function(s, e) { DownloadPreviewed(); }" />
  <dx:ASPxButton ID="btnCloseViewer" runat="server" Text="Close" AutoPostBack="false" ClientSideEvents-Click="function(s, e) { CloseViewer(); }" />
  <div id="divnoprev" runat="server"></div>
  <asp:Localize ID="Localize2" runat="server" />
  <div id="divmaxpdflimit" runat="server"></div>
  <asp:Localize ID="Localize1" runat="server" />
  <dx:ASPxHiddenField ID="hdnPDFFileData" runat="server" />
  <uc:XLSViewer ID="xlsviewer1" runat="server" />
  <uc:RTFViewerNew ID="rtfviewernew1" runat="server" />
  <uc:GDViewer ID="gdviewer1" runat="server" />
  <uc:dvEmailReader ID="dvemailreader1" runat="server" />
  <uc:PDFViewer ID="pdfviewer1" runat="server" />
  <asp:UpdatePanel ID="UpdatePanel1" runat="server" UpdateMode="Conditional" OnUnload="UpdatePanel1_Unload"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnProfile" runat="server" Text="Profile" />
  <dx:ASPxButton ID="btnNotes" runat="server" Text="Notes" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ ShowNotesPanel(); }" /></dx:ASPxButton>
  <dx:ASPxButton ID="btnTask" runat="server" Text="Tasks" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ var cell = document.querySelector('#GrdMain tr.dxgvFocusedRow td[data-field=ID]'); window.open('Task_Show_RightPnl.aspx?FID=' + encodeURIComponent(cell ? cell.textContent : ''), 'Tasks'); }" /></dx:ASPxButton>
  <dx:ASPxButton ID="btnPreivew" runat="server" Text="Preview" />
  <asp:UpdatePanel ID="UpFooter" runat="server" UpdateMode="Conditional" OnUnload="UpFooter_Unload"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="stbarLic" runat="server" />
  <dx:ASPxLabel ID="stbarUser" runat="server" />
  <a href="#" id="lnkLogout" onclick="callbackMain.PerformCallback('LOGOUT'); return false;">Log out</a>
  <dx:ASPxCallbackPanel ID="cbPnlMenu" runat="server" />
  <dx:ASPxPopupMenu ID="ContextMenuMainGrid" runat="server" ClientSideEvents-ItemClick="OnMainMenuItemClick"><Items><dx:MenuItem Name="Properties" Text="Properties" /><dx:MenuItem Name="Profile" Text="Profile" /><dx:MenuItem Name="Rename" Text="Rename" /><dx:MenuItem Name="Cut" Text="Cut" /><dx:MenuItem Name="Copy" Text="Copy" /><dx:MenuItem Name="Paste" Text="Paste" /><dx:MenuItem Name="Security" Text="Security" /><dx:MenuItem Name="Relation" Text="Relations" /><dx:MenuItem Name="Ownership" Text="Ownership" /><dx:MenuItem Name="ChangeOwner" Text="Change owner" /><dx:MenuItem Name="CheckOut" Text="Check out" /><dx:MenuItem Name="UndoCheckOut" Text="Undo Checkout" /><dx:MenuItem Name="EditDocument" Text="Edit" /><dx:MenuItem Name="NewVersion" Text="New version" /><dx:MenuItem Name="Versions" Text="Versions" /><dx:MenuItem Name="Notes" Text="Notes" /><dx:MenuItem Name="Task" Text="Task" /><dx:MenuItem Name="Workflow" Text="Workflow" /><dx:MenuItem Name="QuickEmail" Text="E-mail" /><dx:MenuItem Name="AddToFavourites" Text="Add to favourites" /><dx:MenuItem Name="RemoveFromFavourites" Text="Remove from favourites" /><dx:MenuItem Name="TINEWSL" Text="Share link" /><dx:MenuItem Name="PublicLink" Text="Public link" /><dx:MenuItem Name="TINEWSR" Text="Signature request" /><dx:MenuItem Name="TIDownload" Text="Download" /><dx:MenuItem Name="TIDelete" Text="Delete" /><dx:MenuItem Name="DocumentStatus" Text="Status"><Items><dx:MenuItem Name="Clear Status" Text="Clear Status" /></Items></dx:MenuItem><dx:MenuItem Name="EmailTemplate" Text="Email template" /></Items></dx:ASPxPopupMenu>
  <dx:ASPxPopupMenu ID="ContextMenuWFGrid" runat="server" ClientSideEvents-ItemClick="function(s, e) { ContextMenuWFGrid_ItemClick(e.item.name, e.item.parent); }"><Items><dx:MenuItem Name="Next Action" Text="Next action" /><dx:MenuItem Name="DELEGATE" Text="Delegate" /><dx:MenuItem Name="WFDocsList" Text="Documents" /><dx:MenuItem Name="Workflow History" Text="History" /><dx:MenuItem Name="Cancel Workflow" Text="Cancel workflow" /><dx:MenuItem Name="TAKEOWNERSHIP" Text="Take ownership" /><dx:MenuItem Name="Priority" Text="Priority" /></Items></dx:ASPxPopupMenu>
  <dx:ASPxPopupMenu ID="MnuWFAttachement" runat="server" />
  <dx:ASPxPopupMenu ID="ContextMenuShareLink" runat="server" />
  <asp:UpdatePanel ID="uptMenuGrid" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPopupMenu ID="ContextMenuEmptyGrid" runat="server" ClientSideEvents-ItemClick="OnMainMenuItemClick"><Items><dx:MenuItem Name="TINewFolder" Text="New folder" /><dx:MenuItem Name="TIImportFile" Text="Import" /><dx:MenuItem Name="Paste" Text="Paste" /><dx:MenuItem Name="Properties" Text="Properties" /><dx:MenuItem Name="Rename" Text="Rename" /><dx:MenuItem Name="Security" Text="Security" /><dx:MenuItem Name="Ownership" Text="Ownership" /><dx:MenuItem Name="TIDelete" Text="Delete" /></Items></dx:ASPxPopupMenu>
  <dx:ASPxPopupMenu ID="ContextMenuColHeader" runat="server" />
  <dx:ASPxPopupMenu ID="ContextMenuSearch" runat="server" />
  <dx:ASPxPopupControl ID="GeneralWindow" runat="server" />
  <dx:ASPxPopupControl ID="ASPxPopupControl2" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" />
  <%-- a status saved in New status (FlagEntry) is offered in the row menu's Status submenu once the window closes --%>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server" ClientSideEvents-CloseUp="function(s, e) { if (/FlagEntry/.test(s.GetContentIFrame().src)) __doPostBack('', 'UpdateContextMenu##TOUPDATE'); }" />
  <dx:PopupControlContentControl ID="PopupControlContentControl2" runat="server" />
  <dx:ASPxPopupControl ID="RightSideWindow_Docviewer" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl11" runat="server" />
  <dx:ASPxPopupControl ID="PopupListGroup" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl16" runat="server" />
  <dx:ASPxPopupControl ID="PopupNewListUser" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl15" runat="server" />
  <dx:ASPxPopupControl ID="PopupEmailConfig" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl19" runat="server" />
  <dx:ASPxPopupControl ID="RightSideWindow" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl1" runat="server" />
  <dx:ASPxPopupControl ID="RightSideWindow_Notes" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl7" runat="server" />
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" />
  <dx:ASPxPopupControl ID="WinMessage" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" />
  <dx:ASPxPopupControl ID="WinConfirmMessage" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl6" runat="server" />
  <dx:ASPxPopupControl ID="ASPxPopupControl1" runat="server" />
  <dx:ASPxPopupControl ID="popupAboutDVWindow" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl8" runat="server" />
  <dx:ASPxPopupControl ID="ASPxPopupControl3" runat="server" />
  <dx:ASPxPopupControl ID="popupControl" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl4" runat="server" />
  <dx:ASPxImage ID="ASPxImage2" runat="server" />
  <%-- the upload progress (shown by its popup while files go up) --%>
  <dx:ASPxPopupControl ID="ASPxPopupControl4" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl10" runat="server">
  <dx:ASPxLabel ID="lblUploadedFiles" runat="server" />
  <dx:ASPxLabel ID="lblUploadedFileLength" runat="server" />
  <dx:ASPxProgressBar ID="ASPxProgressBar2" runat="server" />
  <dx:ASPxLabel ID="lblEstimatedTime" runat="server" />
  <dx:ASPxLabel ID="lblSpeed" runat="server" />
  </dx:PopupControlContentControl></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="ReportWindow" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl12" runat="server" />
  <dx:ASPxPopupControl ID="lstReportSelection" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl13" runat="server" />
  <dx:ASPxLabel ID="lblListReport" runat="server" />
  <asp:UpdatePanel ID="pnlLookup" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxGridLookup ID="GridLookup" runat="server" OnDataBinding="GridLookup_DataBinding" />
  <dx:ASPxGridLookup ID="GridLookUpGroup" runat="server" OnDataBinding="GridLookUpGroup_DataBinding" />
  <dx:ASPxComboBox ID="AssignPComboBox" runat="server" />
  <dx:ASPxGridLookup ID="ASPxGridLookup1" runat="server" OnDataBinding="ASPxGridLookup1_DataBinding" />
  <dx:ASPxSpinEdit ID="versionSpinedit" runat="server" />
  <dx:ASPxButton ID="lstOk" runat="server" Text="OK" />
  <dx:ASPxButton ID="lstCancel" runat="server" Text="Cancel" />
  <dx:ASPxPopupControl ID="GeneralWindowWFDesigner" runat="server" ClientInstanceName="_GeneralWindowWFDesigner" HeaderText="Workflow designer" Width="1220px" Height="860px" ClientSideEvents-CloseUp="function(s, e) { var l = GeneralWindow.GetContentIFrame().contentWindow; if (l.CloseWorkflowPage) l.CloseWorkflowPage('T'); }" />
  <dx:PopupControlContentControl ID="PopupControlContentControl14" runat="server" />
  <dx:ASPxPopupControl ID="GeneralWindowEditDocument" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl17" runat="server" />
  <dx:ASPxPopupControl ID="GeneralWindowSharedLink" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl18" runat="server" />
  <dx:ASPxPopupControl ID="WFProcessWindow" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl20" runat="server" />
  <dx:ASPxPopupControl ID="GeneralWindowTwoFA" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl21" runat="server" />
  <dx:ASPxPopupControl ID="ASPxPopupControl5" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl22" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel4" runat="server" />
  <dx:ASPxLabel ID="lblCurrentTheme" runat="server" />
  <dx:ASPxListBox ID="lstTheme" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel5" runat="server" />
  <dx:ASPxButton ID="btnChange" runat="server" Text="Change" />
  <dx:ASPxTextBox ID="txtCopyLink" runat="server" />
</form>
</body>
</html>
