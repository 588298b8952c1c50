<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.CreateRequestLink" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Src="~/Controls/UCAttachment.ascx" TagPrefix="uc" TagName="UCAttachment" %>
<%-- A request link: outsiders upload files into folder LOC without logging in (createreqlink.aspx?MODE=N&LOC=<folder>,
     MODE=E|R&TOKENID=<token> to edit or resend): the link, its options, who is notified, recipients, subject and
     message. Share posts back "SHARE##" (PerformSave through JalraVex's RequestLink); "AddUser::ids::names::paths::NOTIFYUSER"
     and "RemoveItem##..." change the users notified. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Request link</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">function CloseRequestWindow() { if (parent && parent !== window && parent.CloseRequestWindow) parent.CloseRequestWindow(); }</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxLabel ID="lblEmail" runat="server" />
  <asp:HiddenField ID="hdnTokenID" runat="server" />
  <asp:HiddenField ID="hdnAlloweditNotify" runat="server" />
  <asp:HiddenField ID="hdnMaxFileSize" runat="server" />
  <table><tr id="tr1" runat="server"><td></td></tr></table>
  <dx:ASPxLabel ID="ASPxLabel7" runat="server" Text="Upload to" />
  <dx:ASPxButtonEdit ID="btnLocation" runat="server" ReadOnly="true" />
  <asp:HiddenField ID="HDNFFID" runat="server" />
  <table><tr id="tr2" runat="server"><td></td></tr></table>
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Link" />
  <dx:ASPxTextBox ID="txtTokenID" runat="server" ReadOnly="true" />
  <table><tr id="tr3" runat="server"><td></td></tr></table>
  <dx:ASPxButton ID="ASPxButton1" runat="server" Text="Copy link" AutoPostBack="false" />
  <table><tr id="tr4" runat="server"><td></td></tr></table>
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Options" />
  <table><tr id="tr5" runat="server"><td></td></tr></table>
  <dx:ASPxCheckBox ID="chkReqRecInfo" runat="server" Text="Require the sender's details" />
  <dx:ASPxCheckBox ID="chkPassword" runat="server" Text="Require password" />
  <dx:ASPxTextBox ID="txtPassword" runat="server" Password="true" OnPreRender="txtPassword_PreRender" />
  <dx:ASPxTextBox ID="txtPasswordShow" runat="server" ClientVisible="false" />
  <dx:ASPxCheckBox ID="chkExpiry" runat="server" Text="Expires on" />
  <dx:ASPxDateEdit ID="dtExpiry" runat="server" />
  <dx:ASPxCheckBox ID="chkMaxFileSize" runat="server" Text="Largest file" />
  <dx:ASPxTextBox ID="txtMaxFileSize" runat="server" />
  <dx:ASPxLabel ID="lblMB" runat="server" Text="MB" />
  <dx:ASPxCheckBox ID="chkAllowExt" runat="server" Text="Only these extensions" />
  <dx:ASPxTextBox ID="txtAllowExt" runat="server" />
  <dx:ASPxCheckBox ID="chkMaxFileCount" runat="server" Text="At most this many files" />
  <dx:ASPxTextBox ID="txtMaxFileCount" runat="server" />
  <table><tr id="tr6" runat="server"><td></td></tr></table>
  <dx:ASPxLabel ID="ASPxLabel11" runat="server" Text="Title" />
  <dx:ASPxTextBox ID="txtTitle" runat="server" />
  <table><tr id="tr7" runat="server"><td></td></tr></table>
  <dx:ASPxLabel ID="ASPxLabel10" runat="server" Text="Notify" />
  <table><tr id="tr8" runat="server"><td></td></tr></table>
  <div id="Div8" runat="server"></div>
  <dx:ASPxLabel ID="ASPxLabel8" runat="server" Text="Users notified" />
  <asp:UpdatePanel ID="upNotifyUser" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:UCAttachment ID="AttachNotifyUser" runat="server" /></ContentTemplate></asp:UpdatePanel>
    <table><tr id="tr9" runat="server"><td></td></tr></table>
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Recipients" />
  <dx:ASPxLabel ID="ASPxLabel4" runat="server" />
  <dx:ASPxTextBox ID="txtemail" runat="server" ClientVisible="false" />
  <dx:ASPxTokenBox ID="tknEmail" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel5" runat="server" Text="Subject" />
  <dx:ASPxTextBox ID="txtSubject" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel6" runat="server" Text="Message" />
  <dx:ASPxMemo ID="txtMessage" runat="server" />
  <asp:UpdatePanel ID="UPFiles" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnShare" runat="server" Text="Share" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','SHARE##');}" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){CloseRequestWindow();}" />
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
