<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.External" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web.ASPxTreeList" TagPrefix="dxtl" %>
<%@ Register Src="~/Controls/XLSViewer.ascx" TagPrefix="uc" TagName="XLSViewer" %>
<%@ Register Src="~/Controls/RTFViewerNew.ascx" TagPrefix="uc" TagName="RTFViewerNew" %>
<%@ Register Src="~/Controls/GDViewer.ascx" TagPrefix="uc" TagName="GDViewer" %>
<%@ Register Src="~/Controls/dvEmailReader.ascx" TagPrefix="uc" TagName="dvEmailReader" %>
<%@ Register Src="~/Controls/PDFViewer.ascx" TagPrefix="uc" TagName="PDFViewer" %>
<%-- The external users' landing page (External.aspx, after an external user's login): the folders shared with them
     (TreeMain; choosing one posts back "FillGrid##"), their files (GrdMain) and the preview (cbViewer's callback;
     "CLOSEPREVIEW" closes it). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Documents</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:HiddenField ID="hdnMainIdleTime" runat="server" />
  <asp:HiddenField ID="hdnChkAll" runat="server" />
  <asp:HiddenField ID="hdnshowdocviewer" runat="server" />
  <asp:HiddenField ID="hdndocviewerwidth" runat="server" />
  <dx:ASPxLoadingPanel ID="lpProcess" runat="server" />
  <dx:ASPxGlobalEvents ID="ASPxGlobalEvents1" runat="server" />
  <dx:ASPxCallback ID="callbackMain" runat="server" OnCallback="callbackMain_Callback" />
  <dx:ASPxHiddenField ID="xlsSize" runat="server" />
  <dx:ASPxSplitter ID="ASPxSplitter1" runat="server" />
  <dx:ASPxPanel ID="ASPxPanel1" runat="server" />
  <asp:UpdatePanel ID="UPToolbar" runat="server" OnUnload="UPToolbar_Unload" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:ImageButton ID="ImageButton1" runat="server" />
  <dx:ASPxMenu ID="ToolbarMain" runat="server"><Items><dx:MenuItem Name="TIRefresh" Text="Refresh" /><dx:MenuItem Name="TIDownload" Text="Download" /></Items></dx:ASPxMenu>
  <dx:ASPxMenu ID="ASPxMenu1" runat="server" />
  <dx:ASPxButton ID="ASPxButton1" runat="server" />
  <asp:UpdatePanel ID="UPMainTree" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dxtl:ASPxTreeList ID="TreeMain" runat="server" OnVirtualModeCreateChildren="TreeMain_VirtualModeCreateChildren" OnVirtualModeNodeCreating="TreeMain_VirtualModeNodeCreating" OnCustomCallback="TreeMain_CustomCallback" OnVirtualModeNodeCreated="TreeMain_VirtualModeNodeCreated" KeyFieldName="ID" ParentFieldName="PARENTID" ClientSideEvents-FocusedNodeChanged="function(s, e) { __doPostBack('', 'FillGrid##'); }" />
  <asp:UpdatePanel ID="UPMainTabs" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxGridView ID="GrdMain" runat="server" OnHtmlRowCreated="GrdMain_HtmlRowCreated" OnCustomCallback="GrdMain_CustomCallback" OnHtmlDataCellPrepared="GrdMain_HtmlDataCellPrepared" OnDataBinding="GrdMain_DataBinding" OnDataBound="GrdMain_DataBound" OnInit="GrdMain_Init" OnCustomColumnSort="GrdMain_CustomColumnSort" />
  <asp:HiddenField ID="hdnAppMode" runat="server" />
  <asp:HiddenField ID="hdnSection" runat="server" />
  <dx:ASPxLoadingPanel ID="lpMainGrid" runat="server" />
  <asp:UpdatePanel ID="UPMainPreview" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxCallbackPanel ID="cbViewer" runat="server" OnCallback="cbpdf_Callback" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" />
  <dx:ASPxButton ID="btnFullScreen" runat="server" Text="Full screen" AutoPostBack="false" />
  <dx:ASPxButton ID="btnPreviewPDF" runat="server" Text="PDF" AutoPostBack="false" />
  <dx:ASPxButton ID="btnDownload" runat="server" Text="Download" AutoPostBack="false" />
  <dx:ASPxButton ID="btnCloseViewer" runat="server" Text="Close" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','CLOSEPREVIEW');}" />
  <div id="divnoprev" runat="server"></div>
  <div id="divmaxpdflimit" runat="server"></div>
  <dx:ASPxHiddenField ID="hdnPDFFileData" runat="server" />
  <uc:XLSViewer ID="xlsviewer1" runat="server" />
  <uc:RTFViewerNew ID="rtfviewernew1" runat="server" />
  <uc:GDViewer ID="gdviewer1" runat="server" />
  <uc:dvEmailReader ID="dvemailreader1" runat="server" />
  <uc:PDFViewer ID="pdfviewer1" runat="server" />
  <asp:UpdatePanel ID="UpFooter" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="stbarLic" runat="server" />
  <dx:ASPxLabel ID="stbarUser" runat="server" />
  <asp:UpdatePanel ID="uptMenuGrid" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPopupMenu ID="ContextMenuMainGrid" runat="server" />
  <dx:ASPxPopupMenu ID="ContextMenuEmptyGrid" runat="server" />
  <dx:ASPxPopupControl ID="GeneralWindow" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl1" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinConfirmMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl6" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="popupAboutDVWindow" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl8" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl2" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="popupControl" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl4" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxImage ID="ASPxImage2" runat="server" />
  <dx:ASPxPopupControl ID="ASPxPopupControl4" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl10" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxLabel ID="lblUploadedFiles" runat="server" />
  <dx:ASPxLabel ID="lblUploadedFileLength" runat="server" />
  <dx:ASPxProgressBar ID="ASPxProgressBar2" runat="server" />
  <dx:ASPxLabel ID="lblEstimatedTime" runat="server" />
  <dx:ASPxLabel ID="lblSpeed" runat="server" />
  <dx:ASPxPopupControl ID="ExternalHelp" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl7" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="ASPxPopupControl1" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxTextBox ID="txtCopyLink" runat="server" />
</form>
</body>
</html>
