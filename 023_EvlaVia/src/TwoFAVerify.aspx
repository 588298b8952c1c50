<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.TwoFAVerify" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The second step of the login when two-factor sign-in is on (SERVERSETTINGS 2FA_ENABLE): the code of the authenticator app or of the e-mail ("SendEmail" sends one) is checked by the post-back "VerifyCode##<code>##<true for the e-mailed code>"; five failures, or no login to verify, end the login. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Verify</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  var byEmail = false;
  function Closewindow_TWOFA() { window.location.href = 'Default.aspx?logout=1'; }
  function UseEmail() { byEmail = true; document.getElementById('divauthapp').style.display = 'none'; document.getElementById('divauthemail').style.display = 'block'; __doPostBack('', 'SendEmail'); }
  function UseApp() { byEmail = false; document.getElementById('divauthapp').style.display = 'block'; document.getElementById('divauthemail').style.display = 'none'; }
  function VerifyCode() { __doPostBack('', 'VerifyCode##' + document.getElementById('txtCode').value + '##' + (byEmail || document.getElementById('divauthapp').style.display == 'none')); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <dx:ASPxHiddenField ID="hdnScreenWidth" runat="server" />
  <span id="imgmobile" runat="server">&#128241;</span><span id="imgmail" runat="server" style="display:none">&#9993;</span>
  <div id="divauthapp" runat="server">Enter the code your authenticator app shows.</div>
  <div id="divauthemail" runat="server" style="display:none">Enter the code sent to your e-mail address.</div>
  <input type="text" id="txtCode" name="txtCode" autocomplete="off" />
  <asp:UpdatePanel ID="UPVerify" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <div id="lblverificaton" runat="server" class="lblhide"><span id="spverification" runat="server"></span></div>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxCheckBox ID="chkRember" runat="server" />
  <button type="button" onclick="VerifyCode();">Verify</button>
  <button id="hypEmailCode" runat="server" type="button" onclick="UseEmail();">Send the code by e-mail instead</button>
  <button id="hypAppCode" runat="server" type="button" onclick="UseApp();">Use the authenticator app instead</button>
</form>
</body>
</html>
