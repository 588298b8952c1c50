<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.ShareLink" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Src="~/Controls/XLSViewer.ascx" TagName="XLSViewer" TagPrefix="uc" %>
<%@ Register Src="~/Controls/RTFViewer.ascx" TagName="RTFViewer" TagPrefix="uc" %>
<%@ Register Src="~/Controls/GDViewer.ascx" TagName="GDViewer" TagPrefix="uc" %>
<%@ Register Src="~/Controls/dvEmailReader.ascx" TagName="dvEmailReader" TagPrefix="uc" %>
<%-- A public share (SharedLink.aspx?TokenID=<SHARELINK token>, no login; the page the links name): the shared file or folder in a grid. An
     expired link shows lblExpire; a link with a password asks for it (promptPassword: Password.aspx in WinPromptPwd)
     before the post-back "ShowGrid" lists it. "ExpandGrid##<folder>", "Up##<folder>##<mode>", "DownloadSingleFile"
     (the selected rows) and "DownloadZipFile" are the page's other post-backs. A share link's token (SHARE_LINKS) opens
     sharedlogin.aspx first; once it accepted the visitor, the link's documents are listed and their downloads recorded. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Shared link</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function promptPassword() {
    var w = document.getElementById('WinPromptPwd');
    w.innerHTML = '<iframe src="Password.aspx?TokenID=' + encodeURIComponent(new URLSearchParams(location.search).get('TokenID') || '') + '"></iframe>';
    w.style.display = 'block';
  }
  function passwordAccepted() { document.getElementById('WinPromptPwd').style.display = 'none'; __doPostBack('', 'ShowGrid'); }
  function DownloadZip(path) { window.location.href = 'DownloadFile.aspx?FLID=-1&EVENT=' + encodeURIComponent(path); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxLoadingPanel ID="lpShared" runat="server" ClientInstanceName="_lpShared" />
  <dx:ASPxGlobalEvents ID="ASPxGlobalEvents1" runat="server" />
  <dx:ASPxHiddenField ID="xlsSize" runat="server" />
  <asp:HiddenField ID="hdnshowdocviewer" runat="server" />
  <dx:ASPxLabel ID="lblExpire" runat="server" ClientVisible="false" Text="This link has expired." />
  <dx:ASPxCallbackPanel ID="callbackDocNotes" runat="server" OnCallback="callbackDocNotes_Callback" />
  <div>
    <dx:ASPxButton ID="btnDownload" runat="server" Text="Download" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','DownloadSingleFile');}" />
    <dx:ASPxButton ID="btnPreivew" runat="server" Text="Preview" AutoPostBack="false" />
    <asp:Label ID="Label1" runat="server" Text="Export:" />
    <dx:ASPxButton ID="btnExpPdf" runat="server" Text="PDF" OnClick="btnExpPdf_Click" />
    <dx:ASPxButton ID="btnExpXls" runat="server" Text="XLS" OnClick="btnExpXls_Click" />
    <dx:ASPxButton ID="btnExpXlsx" runat="server" Text="XLSX" OnClick="btnExpXlsx_Click" />
    <dx:ASPxButton ID="btnExpRtf" runat="server" Text="RTF" OnClick="btnExpRtf_Click" />
    <dx:ASPxButton ID="btnExpCsv" runat="server" Text="CSV" OnClick="btnExpCsv_Click" />
  </div>
  <asp:UpdatePanel ID="UPMain" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxSplitter ID="ASPxSplitter1" runat="server" />
    <dx:ASPxGridView ID="GrdMain" runat="server" KeyFieldName="ID">
      <Columns>
        <dx:GridViewDataTextColumn FieldName="ID" Visible="false" />
        <dx:GridViewDataImageColumn FieldName="ICON" Caption=" " />
        <dx:GridViewDataTextColumn FieldName="NAME" Caption="Name" />
        <dx:GridViewDataTextColumn FieldName="DESCRIPTION" Caption="Description" />
        <dx:GridViewDataTextColumn FieldName="DISPLAY SIZE" Caption="Size" />
      </Columns>
    </dx:ASPxGridView>
    <asp:HiddenField ID="hndFFID" runat="server" /><asp:HiddenField ID="hdnUpdateFFID" runat="server" /><asp:HiddenField ID="hndPassword" runat="server" />
    <dx:ASPxGridViewExporter ID="gvExport" runat="server" GridViewID="GrdMain" />
  </ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="UPMainPreview" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxCallbackPanel ID="cbViewer" runat="server" OnCallback="cbpdf_Callback">
        <dx:ASPxLabel ID="ASPxLabel1" runat="server" /><dx:ASPxButton ID="ASPxButton1" runat="server" Text="Close" AutoPostBack="false" />
        <uc:XLSViewer ID="xlsviewer1" runat="server" Visible="false" />
        <uc:RTFViewer ID="rtfviewer1" runat="server" Visible="false" />
        <uc:GDViewer ID="gdviewer1" runat="server" Visible="false" />
        <uc:dvEmailReader ID="dvemailreader1" runat="server" Visible="false" />
    </dx:ASPxCallbackPanel>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPopupControl ID="WinPromptPwd" runat="server" HeaderText="Password"><dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="GeneralWindow" runat="server" />
</form>
</body>
</html>
