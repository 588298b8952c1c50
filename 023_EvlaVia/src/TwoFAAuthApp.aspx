<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.TwoFAAuthApp" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Two-factor set-up with an authenticator app: a new secret as a QR code (ImgQRPic) and as text (lblSecretCode1); the
     app's first code is checked (VerifyCode), which enables Save; Save stores the secret (SaveTwoFA: Classes/TwoFA's
     methods through the page's own) and shows TwoFASetupMsg. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Authenticator app</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function secret() { return document.getElementById('lblSecretCode1').value.replace(/-/g, ''); }
  function VerifyAppCode() {
    PageMethods.VerifyCode(secret(), document.getElementById('txtAppCode').value, function (ok) {
      document.getElementById('btnSave1').disabled = !ok;
      document.getElementById('lblVerify').innerText = ok ? 'The code is right: save to finish.' : 'Verification failed';
    });
  }
  function SaveTwoFA() {
    PageMethods.SaveTwoFA(secret(), function (ok) {
      if (ok) window.location.href = 'TwoFASetupMsg.aspx'; else document.getElementById('lblVerify').innerText = 'The set-up could not be saved.';
    });
  }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <div id="Maindiv" runat="server">
    <div id="TwoFA_Title" runat="server">Set up two-factor sign-in</div>
  <dx:ASPxBinaryImage ID="ImgQRPic" runat="server" />
  <span>Scan the code with the authenticator app, or type this key into it:</span> <input type="text" id="lblSecretCode1" runat="server" />
  <p>Enter the code the app shows: <input type="text" id="txtAppCode" autocomplete="off" />
    <button type="button" onclick="VerifyAppCode();">Verify</button> <span id="lblVerify"></span></p>
  <asp:UpdatePanel ID="UPTwoFA" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  </div>
  <button id="btnSave1" runat="server" type="button" onclick="SaveTwoFA();">Save</button>
</form>
</body>
</html>
