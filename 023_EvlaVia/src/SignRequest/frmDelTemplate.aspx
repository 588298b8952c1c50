<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.SignRequest.frmDelTemplate" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Choosing a signature request template to delete (frmDelTemplate.aspx): the templates the signed-in user may see in cmbTemplate. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Delete template</title><link rel="stylesheet" href="../css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" />
  <dx:ASPxComboBox ID="cmbTemplate" runat="server" />
  <dx:ASPxButton ID="btnok" runat="server" />
  <dx:ASPxButton ID="btncancel" runat="server" />
</form>
</body>
</html>
