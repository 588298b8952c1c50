<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.frmSignNameTemplate" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Naming a signature request template (txtName) and its visibility (rdgVisibility). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Template name</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" />
  <dx:ASPxTextBox ID="txtName" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" />
  <dx:ASPxRadioButtonList ID="rdgVisibility" runat="server" />
  <dx:ASPxButton ID="btnok" runat="server" />
  <dx:ASPxButton ID="btncancel" runat="server" />
</form>
</body>
</html>
