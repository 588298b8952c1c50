<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia._Default" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The login page: user name and password (checked by _Default.btnLogin_Click), the message of a refused login. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Login</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <div class="login">
    <h1>Login</h1>
    <p><dx:ASPxLabel ID="lblUserName" runat="server" Text="User Name" AssociatedControlID="txtUserName" /><br />
       <dx:ASPxTextBox ID="txtUserName" runat="server" /></p>
    <p><dx:ASPxLabel ID="lblPassword" runat="server" Text="Password" AssociatedControlID="txtPassword" /><br />
       <dx:ASPxTextBox ID="txtPassword" runat="server" Password="true" /></p>
    <p><dx:ASPxButton ID="btnLogin" runat="server" Text="Login" OnClick="btnLogin_Click" /></p>
    <p><dx:ASPxLabel ID="lblMessage" runat="server" CssClass="message" /></p>
  </div>
</form>
</body>
</html>
