<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Docviewer_RightPanel" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Src="~/Controls/XLSViewer.ascx" TagName="XLSViewer" TagPrefix="uc" %>
<%@ Register Src="~/Controls/RTFViewerNew.ascx" TagName="RTFViewerNew" TagPrefix="uc" %>
<%@ Register Src="~/Controls/GDViewer.ascx" TagName="GDViewer" TagPrefix="uc" %>
<%@ Register Src="~/Controls/dvEmailReader.ascx" TagName="dvEmailReader" TagPrefix="uc" %>
<%-- Docviewer_RightPanel (FID, FNAME): a document's preview in the panel beside a list; the post-back to "cp"
     resizes it. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Preview</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxCallbackPanel ID="cp" runat="server" OnCallback="cp_Callback">
    <uc:GDViewer ID="gdviewer1" runat="server" />
    <uc:XLSViewer ID="xlsviewer1" runat="server" />
    <uc:RTFViewerNew ID="rtfviewernew1" runat="server" />
    <uc:dvEmailReader ID="dvemailreader1" runat="server" />
  </dx:ASPxCallbackPanel>
</form>
</body>
</html>
