<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.SharedLogin" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The public entry of a shared link (tokenid): the recipient's details and/or the password the link asks for,
     checked by the page methods IsRequiredPwd, IsRequiredRecipient and CheckBothOptions (GetOptions tells which). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Shared link</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <div class="login">
    <p><dx:ASPxTextBox ID="txtName" runat="server" ClientVisible="false" /></p>
    <p><dx:ASPxTextBox ID="txtEmail" runat="server" ClientVisible="false" /></p>
    <p><dx:ASPxTextBox ID="txtCompany" runat="server" ClientVisible="false" /></p>
    <p><dx:ASPxTextBox ID="txtPassword" runat="server" ClientVisible="false" Password="true" OnPreRender="txtPassword_PreRender" /></p>
    <p><dx:ASPxCheckBox ID="chkRemember" runat="server" Text="Remember me" /></p>
    <p><dx:ASPxButton ID="btnLogin" runat="server" Text="Open" AutoPostBack="false" /></p>
  </div>
</form>
</body>
</html>
