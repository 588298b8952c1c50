<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.TwoFAConfig" %>
<%-- The user's two-factor sign-in (from the options' "Manage"): the e-mail address codes go to; "Reconfigure" opens the authenticator app's set-up (TwoFAAuthApp.aspx). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Two-factor sign-in</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <p>Two-factor sign-in is on. Codes by e-mail go to <span id="lblemail1" runat="server"></span>.</p>
  <button id="btnReconfig" runat="server" type="button" onclick="window.location.href='TwoFAAuthApp.aspx';">Reconfigure the authenticator app</button>
  <button id="btnClose" runat="server" type="button" onclick="window.close();">Close</button>
</form>
</body>
</html>
