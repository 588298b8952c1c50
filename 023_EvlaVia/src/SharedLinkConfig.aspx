<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.SharedLinkConfig" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- A public share of a file or folder (SharedLinkConfig.aspx?MODE=N|E&FFID=<id>&TOKENID=<token>&NAMEPATH=<path>):
     its link, password and expiry; Share posts back "SHARE" (saveLink), which writes SHARELINK. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Public link</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">function HideProcessWindow() { }
  // the password and expiry boxes (disabled by the page: EnableDisable) open as their check box is ticked
  function OnPasswordChecked(s) { [lblPwd, txtPwd, lblConfPwd, txtConfPwd].forEach(function (c) { c.SetEnabled(s.GetChecked()); }); }
  function OnExpiryChecked(s) { [lblDt, dtExp].forEach(function (c) { c.SetEnabled(s.GetChecked()); }); }</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <table>
    <tr><td>Shared</td><td><dx:ASPxTextBox ID="txtNamePath" runat="server" ReadOnly="true" /></td></tr>
    <tr><td>Link</td><td><dx:ASPxTextBox ID="dynamic" runat="server" ReadOnly="true" /></td></tr>
    <tr><td colspan="2"><dx:ASPxCheckBox ID="chkPassword" runat="server" Text="Password" ClientSideEvents-CheckedChanged="function(s){OnPasswordChecked(s);}" /> <dx:ASPxHyperLink ID="hlReset" runat="server" Text="Reset" /></td></tr>
    <tr><td><dx:ASPxLabel ID="lblPwd" runat="server" Text="Password" /></td><td><dx:ASPxTextBox ID="txtPwd" runat="server" Password="true" /></td></tr>
    <tr><td><dx:ASPxLabel ID="lblConfPwd" runat="server" Text="Confirm" /></td><td><dx:ASPxTextBox ID="txtConfPwd" runat="server" Password="true" /></td></tr>
    <tr><td colspan="2"><dx:ASPxCheckBox ID="chkExpiry" runat="server" Text="Expires" ClientSideEvents-CheckedChanged="function(s){OnExpiryChecked(s);}" /></td></tr>
    <tr><td><dx:ASPxLabel ID="lblDt" runat="server" Text="On" /></td><td><dx:ASPxDateEdit ID="dtExp" runat="server" /></td></tr>
  </table>
  <dx:ASPxHiddenField ID="hdnPwd" runat="server" />
  <dx:ASPxButton ID="btnShare" runat="server" Text="Share" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','SHARE');}" />
</form>
</body>
</html>
