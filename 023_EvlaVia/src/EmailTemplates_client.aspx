<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.EmailTemplates_client" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web.ASPxHtmlEditor" TagPrefix="dxhe" %>
<%-- EmailTemplates_client (FFID, FNM: the documents; ID: the e-mail template): an e-mail filled from the template and
     the documents' index values; the post-backs "SENDEMAIL" (queue it), "NewAttachment<id|name>", "REFRESHTOKENS". --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>E-mail</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function HideProcessWindow() { }
  window.Win_Close = function () { if (window.opener) window.close(); else if (window.parent && window.parent.HideGeneralWindow) window.parent.HideGeneralWindow(); };
  // Add: the documents chosen in DocumentBrowser (it posts "AddDocs::<ids>::<names>::<icons>" here) come in as "NewAttachment<id>♠<name>"
  window.addEventListener('load', function () {
    var post = window.__doPostBack;
    window.__doPostBack = function (t, a) { var p = (a || '').split('::'); if (p[0] == 'AddDocs' && p[1]) a = 'NewAttachment' + p[1].split(',')[0] + '\u2660' + p[2].split(',')[0]; post(t, a); };
  });
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <table>
    <tr><td><dx:ASPxLabel ID="lblFrom" runat="server" Text="From" /></td><td><dx:ASPxLabel ID="ASPxlblFrom" runat="server" /></td></tr>
  </table>
  <asp:UpdatePanel ID="UPTokens" runat="server"><ContentTemplate>
    <dx:ASPxLabel ID="lblto" runat="server" Text="To" /> <dx:ASPxTokenBox ID="ASPxTknTo" runat="server" />
    <dx:ASPxButton ID="btnAdrsBook" runat="server" Text="Address book" AutoPostBack="false" ClientSideEvents-Click="function(){window.open('frmaddressbook.aspx', 'AddressBook', 'width=700,height=500');}" />
    <dx:ASPxLabel ID="lblBcc" runat="server" Text="Bcc" /> <dx:ASPxTokenBox ID="ASPxTknBCC" runat="server" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="lblAttach" runat="server" Text="Attachments" />
  <asp:UpdatePanel ID="UPAttachment" runat="server"><ContentTemplate>
    <dx:ASPxTokenBox ID="ASPxtknattach" runat="server" />
    <dx:ASPxButton ID="ASPxButtonAdd" runat="server" Text="Add" AutoPostBack="false" ClientSideEvents-Click="function(){window.open('DocumentBrowser.aspx?openmode=2', 'ETAttach', 'width=700,height=500');}" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="lblsubj" runat="server" Text="Subject" /> <dx:ASPxTextBox ID="txtSub" runat="server" />
  <dx:ASPxLabel ID="lblMessage" runat="server" Text="Message" /><br />
  <dxhe:ASPxHtmlEditor ID="HTMLMessage" runat="server" />
  <dx:ASPxButton ID="btnsend" runat="server" Text="Send" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ __doPostBack('', 'SENDEMAIL'); }" /></dx:ASPxButton>
  <dx:ASPxButton ID="btncancel" runat="server" Text="Cancel" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ window.Win_Close(); }" /></dx:ASPxButton>
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl1" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
