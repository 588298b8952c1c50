<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.EmailSenderBodyTemplate" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web.ASPxHtmlEditor" TagPrefix="dxhe" %>
<%-- An e-mail job's message body (EmailSender's window): the indexes offered as fields to insert; "SAVE" keeps the body in the session for the job. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Message</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function AllowRefresh() { }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPProperties" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Insert field" />
  <dx:ASPxComboBox ID="cmbDynamicFields" runat="server" />
  <dxhe:ASPxHtmlEditor ID="HTMLMessage" runat="server" />
  <dx:ASPxButton ID="btnSave" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','SAVE');}" />
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
