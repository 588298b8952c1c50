<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.TwoFAAuthApp" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Two-factor set-up with an authenticator app: a new secret as a QR code (ImgQRPic) and as text (lblSecretCode1); the page methods of Classes/TwoFA save it once the app's first code is entered. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Authenticator app</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <div id="Maindiv" runat="server">
    <div id="TwoFA_Title" runat="server">Set up two-factor sign-in</div>
  <dx:ASPxBinaryImage ID="ImgQRPic" runat="server" />
  <input type="text" id="lblSecretCode1" runat="server" />
  <asp:UpdatePanel ID="UPTwoFA" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  </div>
  <button id="btnSave1" runat="server" type="button">Save</button>
</form>
</body>
</html>
