<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Password" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The password prompt of a public share (Password.aspx?TokenID=<SHARELINK token>, in ShareLink's WinPromptPwd): the
     page holds the link's password (hndPwd) and compares the typed one with it; a match lets the share page list
     the files (parent.passwordAccepted), else it says so. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Password</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function checkPassword() {
    if (document.getElementById('txtPwd').value === document.getElementById('hndPwd').value) parent.passwordAccepted();
    else document.getElementById('lblWrong').style.display = 'inline';
    return false;
  }
</script></head>
<body id="body1" runat="server">
<form id="form1" runat="server">
  <dx:ASPxLabel ID="lblPwd" runat="server" Text="Password" />
  <dx:ASPxTextBox ID="txtPwd" runat="server" Password="true" />
  <asp:HiddenField ID="hndPwd" runat="server" />
  <asp:Button ID="Button1" runat="server" Text="OK" OnInit="Button1_Init" OnClientClick="return checkPassword();" />
  <span id="lblWrong" style="display:none">Invalid password!</span>
</form>
</body>
</html>
