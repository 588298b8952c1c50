<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.DvSignature" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The signature page's layout: its tabs, the drawing canvas (thumbcanvas), title and message, the private message and access code windows; its drawing is client script, which is not in the files. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Signature</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <asp:UpdatePanel ID="UpdateTab" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPageControl ID="pgCtrltabsign1" runat="server" />
  <div id="thumbcanvas" runat="server"></div>
  <dx:ASPxTextBox ID="txtPtitle" runat="server" />
  <dx:ASPxMemo ID="txtMessage" runat="server" />
  <dx:ASPxPopupControl ID="privateMsg" runat="server" />
  <dx:PopupControlContentControl ID="popupElements" runat="server" />
  <dx:ASPxMemo ID="memoprivateMsg" runat="server" />
  <dx:ASPxButton ID="btnpvtMsgok" runat="server" />
  <dx:ASPxButton ID="btnpvtMsgcancel" runat="server" />
  <dx:ASPxPopupControl ID="accessCode" runat="server" />
  <dx:ASPxMemo ID="memoaccessCode" runat="server" />
  <dx:ASPxButton ID="btnaccCodeok" runat="server" />
  <dx:ASPxButton ID="btnaccCodecancel" runat="server" />
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server" />
  <asp:HiddenField ID="HdnFileIDs" runat="server" />
</form>
</body>
</html>
