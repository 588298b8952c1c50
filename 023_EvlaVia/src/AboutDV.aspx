<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.AboutDV" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- About the product: the texts and image AboutDV.Page_Load sets. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>About</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <dx:ASPxImage ID="ASPxImageFins" runat="server" />
  <p><dx:ASPxLabel ID="LBLTEXT" runat="server" /></p><p><dx:ASPxLabel ID="LBLTEXT1" runat="server" /></p><p><dx:ASPxLabel ID="LBLTEXT2" runat="server" /></p>
  <p><dx:ASPxLabel ID="LBLTEXT3" runat="server" /></p><p><dx:ASPxLabel ID="LBLTEXT4" runat="server" /></p>
</form>
</body>
</html>
