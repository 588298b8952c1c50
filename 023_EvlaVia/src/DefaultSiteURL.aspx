<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.DefaultSiteURL" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The site's address (SERVERSETTINGS WEBHOST) that links name; Save posts back SAVESETTINGS## (DefaultSiteURL.Page_Load). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Site URL</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPMainTabs" runat="server" OnUnload="UPMainTabs_Unload"><ContentTemplate>
    <p><dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Site URL" /> <dx:ASPxTextBox ID="txtSiteURL" runat="server" /></p>
    <p><dx:ASPxLabel ID="ASPxLabel2" runat="server" /></p>
    <p><dx:ASPxButton ID="btnEdit" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','SAVESETTINGS##');}" /></p>
  </ContentTemplate></asp:UpdatePanel>
</form>
</body>
</html>
