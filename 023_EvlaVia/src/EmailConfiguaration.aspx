<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.EmailConfiguaration" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- E-mail configuration (SERVERSETTINGS, category 0): the alerts tab ("btnApply", "chk...change" post-backs) and the mail server tab ("btnSaveSMTPclick" saves sender and SMTP account through UPDATESERVERSETTINGS; Test opens the recipient window, whose Send posts "btnTest_Click"; Broadcast opens its window, whose Send posts "btnBroadcast_Click"). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>E-mail configuration</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function Post(arg) { __doPostBack('', arg); }
</script></head>
<body>
<form id="EmailConfiguration" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPEmialConfig" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPageControl ID="pgCtrlEmailSetup" runat="server" />
  <fieldset><legend>E-mail alerts</legend>
  <dx:ContentControl ID="EmailAlertcc" runat="server" />
  <dx:ASPxCheckBox ID="chkEnableEmailAlerts" runat="server" Text="Enable e-mail alerts" ClientSideEvents-CheckedChanged="function(s){Post(document.getElementById('chkEnableEmailAlerts').checked ? 'chkEnableEmailAlertschange' : 'chkEnableEmailAlertsunchack');}" />
  <dx:ASPxLabel ID="lbltxtEmailCheckFreq" runat="server" Text="Check every (minutes)" />
  <dx:ASPxTextBox ID="txtEmailCheckFreq" runat="server" />
  <dx:ASPxRoundPanel ID="grpClientEmail" runat="server" HeaderText="Client alerts" />
  <dx:ASPxCheckBox ID="chkClientSideAlert" runat="server" Text="Client-side alerts" ClientSideEvents-CheckedChanged="function(s){Post('chkClientSideAlertchange');}" />
  <dx:ASPxRoundPanel ID="grpServerEmail" runat="server" HeaderText="Server alerts" />
  <dx:ASPxLabel ID="lblsrvtext1" runat="server" Text="Send to" />
  <dx:ASPxTextBox ID="txtTO" runat="server" />
  <dx:ASPxLabel ID="lblAlert" runat="server" Text="Alert on" />
  <dx:ASPxCheckBox ID="chkAlertSchdBkp" runat="server" Text="Scheduled backup" ClientSideEvents-CheckedChanged="function(s){Post('chkAlertSchdBkpchange');}" />
  <dx:ASPxCheckBox ID="chkAlertSchdBkpFailure" runat="server" Text="Only on failure" />
  <dx:ASPxCheckBox ID="chkAlertServiceDown" runat="server" Text="Service down" />
  <dx:ASPxCheckBox ID="chkAlertExport" runat="server" Text="Documents exported, more than" />
  <dx:ASPxTextBox ID="txtExpDocCount" runat="server" />
  <dx:ASPxButton ID="btnApplyEmailAlert" runat="server" Text="Apply" AutoPostBack="false" ClientSideEvents-Click="function(){Post('btnApply');}" />
  <dx:ASPxRoundPanel ID="grpbroadcast" runat="server" HeaderText="Broadcast" />
  <dx:ASPxLabel ID="lblBroadcast" runat="server" Text="Send a message to every user" />
  <dx:ASPxButton ID="btnBroadcast" runat="server" Text="Broadcast" AutoPostBack="false" ClientSideEvents-Click="function(){BroadcastEmail.Show();}" />
  </fieldset>
  <fieldset><legend>Mail server</legend>
  <dx:ContentControl ID="EmailSetupcc" runat="server" />
  <dx:ASPxRoundPanel ID="GrpFrom" runat="server" HeaderText="From" />
  <dx:ASPxLabel ID="lblSenderName" runat="server" Text="Sender name" /> <dx:ASPxTextBox ID="txtSenderName" runat="server" />
  <dx:ASPxLabel ID="lblsenderEmail" runat="server" Text="Sender e-mail" /> <dx:ASPxTextBox ID="txtSender" runat="server" />
  <dx:ASPxCheckBox ID="chkDisableOnBehalf" runat="server" Text="Do not send on behalf of the user" />
  <dx:ASPxRoundPanel ID="GrpEmailAccount" runat="server" HeaderText="E-mail account" />
  <dx:ASPxLabel ID="lblOMS" runat="server" Text="Outgoing mail server (SMTP)" /> <dx:ASPxTextBox ID="txtSMTPName" runat="server" />
  <dx:ASPxLabel ID="lblPortno" runat="server" Text="Port" /> <dx:ASPxTextBox ID="txtPortNo" runat="server" /> <dx:ASPxLabel ID="lblEmailPort" runat="server" Text="(25 by default)" />
  <dx:ASPxLabel ID="lblDisplayName" runat="server" Text="Display name" /> <dx:ASPxTextBox ID="txtDisplayName" runat="server" />
  <dx:ASPxLabel ID="lblEmail" runat="server" Text="User name" /> <dx:ASPxTextBox ID="txtSMTPUserName" runat="server" />
  <dx:ASPxLabel ID="lblpwd" runat="server" Text="Password" /> <dx:ASPxTextBox ID="txtSMTPPwd" runat="server" Password="true" OnInit="txtpass" />
  <dx:ASPxCheckBox ID="chkEnabledSSL" runat="server" Text="Use SSL" />
  <dx:ASPxButton ID="btnTest" runat="server" Text="Test" AutoPostBack="false" ClientSideEvents-Click="function(){RecepientAddress.Show();}" />
  <dx:ASPxButton ID="btnSaveSMTP" runat="server" Text="Apply" AutoPostBack="false" ClientSideEvents-Click="function(){Post('btnSaveSMTPclick');}" />
  </fieldset>
  <dx:ASPxPopupControl ID="RecepientAddress" runat="server" HeaderText="Recipient"><dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server">
    <dx:ASPxLabel ID="lbltest" runat="server" Text="Send a test message to" /> <dx:ASPxTextBox ID="txtEmail" runat="server" />
    <dx:ASPxButton ID="cmdSend" runat="server" Text="Send" AutoPostBack="false" ClientSideEvents-Click="function(){Post('btnTest_Click');}" />
    <dx:ASPxButton ID="cmdCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){RecepientAddress.Hide();}" />
  </dx:PopupControlContentControl></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="BroadcastEmail" runat="server" HeaderText="Broadcast e-mail"><dx:PopupControlContentControl ID="PopupControlContentControl1" runat="server">
    <dx:ASPxLabel ID="lblsubject" runat="server" Text="Subject" /> <dx:ASPxTextBox ID="txtSubject" runat="server" />
    <dx:ASPxLabel ID="lblMessage" runat="server" Text="Message" /> <dx:ASPxMemo ID="txtMsg" runat="server" />
    <dx:ASPxButton ID="btnsend" runat="server" Text="Send" AutoPostBack="false" ClientSideEvents-Click="function(){Post('btnBroadcast_Click');}" />
    <dx:ASPxButton ID="cmdClose" runat="server" Text="Close" AutoPostBack="false" ClientSideEvents-Click="function(){BroadcastEmail.Hide();}" />
  </dx:PopupControlContentControl></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl2" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
