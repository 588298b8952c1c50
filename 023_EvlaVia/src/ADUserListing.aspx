<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.ADUserListing" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The directory's users (ADSETTINGS; the organisational unit of SERVERSETTINGS OUQUERY or "REFILLGRIDUSERSFOROU♠♠<unit>♠<name>"), searched by "REFILLGRIDUSERS♠♠". With no directory server the list stays empty, or the connection's error is shown. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Directory users</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function Post(arg) { __doPostBack('', arg); }
  function CloseOUListing(name, dn) { Post('REFILLGRIDUSERSFOROU\u2660\u2660' + name + '\u2660' + dn); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="upUsers" runat="server" UpdateMode="Conditional"><ContentTemplate><asp:HiddenField ID="hdnSelectedOU" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Organisational unit" />
  <dx:ASPxButtonEdit ID="btnBrowseOUs" runat="server" ReadOnly="true" ClientSideEvents-ButtonClick="function(){window.open('OrgUnitListing.aspx','ou');}" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Search" />
  <dx:ASPxButtonEdit ID="btnSearchMain_new1" runat="server" ClientSideEvents-ButtonClick="function(){Post('REFILLGRIDUSERS\u2660\u2660');}" />
  <dx:ASPxRoundPanel ID="ASPxRoundPanel1" runat="server" HeaderText="Users" />
  <dx:ASPxGridView ID="gvUsers" runat="server" OnHtmlRowCreated="gvUsers_HtmlRowCreated" OnDataBinding="gvUsers_DataBinding">
    <Columns><dx:GridViewDataTextColumn FieldName="USERNAME" Caption="User name" /><dx:GridViewDataTextColumn FieldName="FULLNAME" Caption="Full name" /><dx:GridViewDataTextColumn FieldName="EMAIL" Caption="E-mail" /></Columns>
  </dx:ASPxGridView>
  <dx:ASPxLabel ID="lblCount" runat="server" Text="Users" /> <dx:ASPxLabel ID="lblUserCount" runat="server" />
  <dx:ASPxButton ID="btnAdd" runat="server" Text="Close" AutoPostBack="false" ClientSideEvents-Click="function(){window.close();}" />
  <dx:ASPxPopupControl ID="GeneralWindow" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl4" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
