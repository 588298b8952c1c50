<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Change_Password" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- A user's new password (USERID; REQUESTFROM=EXTERNAL for an external user), checked and stored by btnOk_Click. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Change password</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="ChangePWd" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxRoundPanel ID="rndpnlChangePwd" runat="server" HeaderText="Change password">
    <p><dx:ASPxLabel ID="lblNewPwd" runat="server" Text="New password" /> <dx:ASPxTextBox ID="txtNewPwd" runat="server" Password="true" /></p>
    <p><dx:ASPxLabel ID="lblConfirmPwd" runat="server" Text="Confirm password" /> <dx:ASPxTextBox ID="txtConfirmPwd" runat="server" Password="true" /></p>
    <p><dx:ASPxCheckBox ID="chbxemail" runat="server" Text="E-mail the password to the user" /></p>
    <p><dx:ASPxButton ID="btnOk" runat="server" Text="OK" OnClick="btnOk_Click" />
       <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false" ClientSideEvents-Click="function(){parent.GeneralWindowChangePWd.Hide();}" /></p>
  </dx:ASPxRoundPanel>
</form>
</body>
</html>
