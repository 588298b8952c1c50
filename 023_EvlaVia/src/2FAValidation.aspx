<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia._2FAValidation" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- A shared link's e-mailed code (?tokenid=<token>, no login): the link's recipient (or, with several, the one whose address is typed: "Send code") gets a code (SHARE_RECIPIENTS, procedure SEND_2FACODEBYEMAIL); the page method VerifyOTP checks it, then the link opens. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Verify</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function VerifyOTP() {
    var token = '<%= HttpUtility.JavaScriptStringEncode(Request.QueryString["tokenid"] ?? "") %>';
    PageMethods.VerifyOTP(document.getElementById('txtOTP').value, token, function (r) {
      if (r == 'SUCCESS') window.location.href = 'sharedlogin.aspx?tokenid=' + encodeURIComponent(token); else alert(r);
    });
  }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <dx:ASPxImage ID="img2FA" runat="server" />
  <asp:ValidationSummary ID="ValidationSummary1" runat="server" />
  <dx:ASPxPanel ID="pnlEmail" runat="server"><dx:PanelContent ID="PanelContent1" runat="server">
    <asp:Label ID="lblInstruction" runat="server" Text="Enter your e-mail address to receive a verification code." />
    <dx:ASPxTextBox ID="txtEmail" runat="server" />
    <asp:RequiredFieldValidator ID="rvfEmail" runat="server" ControlToValidate="txtEmail" ErrorMessage="Please enter your e-mail address." ValidationGroup="Email" />
    <asp:RegularExpressionValidator ID="revEmail" runat="server" ControlToValidate="txtEmail" ErrorMessage="Please enter a valid e-mail address." ValidationExpression="^[^@\s]+@[^@\s]+\.[^@\s]+$" ValidationGroup="Email" />
    <dx:ASPxButton ID="btnSendOTP" runat="server" Text="Send code" OnClick="btnSendOTP_Click" ValidationGroup="Email" />
  </dx:PanelContent></dx:ASPxPanel>
  <dx:ASPxPanel ID="pnlOtpVerification" runat="server"><dx:PanelContent ID="PanelContent2" runat="server">
    <asp:Label ID="Label1" runat="server" Text="Enter the verification code sent to your e-mail address." />
    <dx:ASPxTextBox ID="txtOTP" runat="server" />
    <asp:RequiredFieldValidator ID="rvfOTP" runat="server" ControlToValidate="txtOTP" ErrorMessage="Please enter the code." ValidationGroup="Otp" />
    <asp:RegularExpressionValidator ID="revOTP" runat="server" ControlToValidate="txtOTP" ErrorMessage="The code has six digits." ValidationExpression="^\d{6}$" ValidationGroup="Otp" />
    <dx:ASPxButton ID="btnContinue" runat="server" Text="Continue" AutoPostBack="false" ClientSideEvents-Click="function(){VerifyOTP();}" />
  </dx:PanelContent></dx:ASPxPanel>
</form>
</body>
</html>
