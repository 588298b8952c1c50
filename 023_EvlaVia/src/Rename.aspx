<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Rename" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Rename: the controls its code-behind declares, in their plainest working markup, with the events it handles. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Rename</title><link rel="stylesheet" href="css/site.css" /><script type="text/javascript">function Win_Close() { if (parent.HideGeneralWindow) parent.HideGeneralWindow(); }</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxLabel ID="lblRename" runat="server" Text="New name" />
  <dx:ASPxTextBox ID="txtRename" runat="server" />
  <dx:ASPxButton ID="btnOK" runat="server" Text="OK" OnClick="btnOK_Click" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ Win_Close(); }" />
</form>
</body>
</html>
