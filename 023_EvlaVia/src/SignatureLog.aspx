<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.SignatureLog" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The signature log: the signings of files (SIGNATURE_LOG) by date and user; "Show" posts "FillData" and gvEvent lists them; mnuExporter exports the list. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Signature log</title><link rel="stylesheet" href="css/site.css" /><script type="text/javascript">function HideProcessWindow() { }</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <asp:UpdatePanel ID="UpSignLog" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxRoundPanel ID="rpnlAuditTrail" runat="server" />
  <dx:PanelContent ID="PanelContent1" runat="server" />
  <dx:ASPxCheckBox ID="chkDate" runat="server" Text="Date" />
  <dx:ASPxLabel ID="lblfromdate" runat="server" />
  <dx:ASPxDateEdit ID="dtFromDate" runat="server" />
  <dx:ASPxLabel ID="lbltodate" runat="server" />
  <dx:ASPxDateEdit ID="dtToDate" runat="server" />
  <dx:ASPxLabel ID="lblUserName" runat="server" />
  <dx:ASPxDropDownEdit ID="chkUser" runat="server"><DropDownWindowTemplate><dx:ASPxListBox ID="lstUser" runat="server" SelectionMode="CheckColumn" /></DropDownWindowTemplate></dx:ASPxDropDownEdit>
  <dx:ASPxButton ID="btnShowAuditTrail" runat="server" AutoPostBack="false" ClientSideEvents-Click="function(s, e) { __doPostBack('', 'FillData'); }" Text="Show" />
  <dx:ASPxRoundPanel ID="rpnlGrdEvent" runat="server" />
  <dx:PanelContent ID="pnlGridContent" runat="server" />
  <dx:ASPxGridView ID="gvEvent" runat="server" OnHtmlDataCellPrepared="gvEvent_HtmlDataCellPrepared" OnDataBinding="gvEvent_DataBinding" OnCustomCallback="gvEvent_CustomCallback" />
  <dx:ASPxGridViewExporter ID="exporter" runat="server" />
  <dx:ASPxMenu ID="mnuExporter" runat="server" OnItemClick="mnuExporter_ItemClick" AutoPostBack="true" />
  <dx:ASPxButton ID="btnClose" runat="server" />
</form>
</body>
</html>
