<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Password" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The password prompt of a public share (Password.aspx?TokenID=<SHARELINK token>, in ShareLink's WinPromptPwd): OK
     posts the typed password back, where Button1_Click compares it with the link's; a match lets the share page list
     the files (parent.passwordAccepted), else it says so. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Password</title><link rel="stylesheet" href="css/site.css" /></head>
<body id="body1" runat="server">
<form id="form1" runat="server">
  <dx:ASPxLabel ID="lblPwd" runat="server" Text="Password" />
  <dx:ASPxTextBox ID="txtPwd" runat="server" Password="true" />
  <asp:Button ID="Button1" runat="server" Text="OK" OnInit="Button1_Init" OnClick="Button1_Click" />
  <span id="lblWrong" style="display:none">Invalid password!</span>
</form>
</body>
</html>
