<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.TwoFASetupMsg" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The message shown once the authenticator app is set up. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Two-factor sign-in</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Two-factor sign-in is set up: from now on the login asks for the code your authenticator app shows." />
  <p><a href="Default.aspx">Sign in</a></p>
</form>
</body>
</html>
