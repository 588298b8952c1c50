<%@ Page Language="C#" AutoEventWireup="true" Inherits="e_Forms.DataCollect" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The public e-form (eForms/DataCollect.aspx?eid=<form id, encrypted>[&ud=<user>]): the form's fields are written
     into idSubmitFrm_Cont; the post-back "Controls##<values>" submits them, "UpdateCaptchaText" renews the captcha
     (GenerateCaptcha.ashx). The form id is decrypted with the placeholder keys. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>E-form</title><link rel="stylesheet" href="../css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <asp:UpdatePanel ID="upSubmit" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <div id="idSubmitFrm_Cont" runat="server"></div>
  </ContentTemplate></asp:UpdatePanel>
  <div id="DragAndDropMainDivID" runat="server"></div>
  <asp:Panel ID="Panel1" runat="server">
    <asp:UpdatePanel ID="UpdatePanel1" runat="server" UpdateMode="Conditional"><ContentTemplate>
      <asp:Image ID="Image1" runat="server" /> <asp:Localize ID="Localize1" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
  </asp:Panel>
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
