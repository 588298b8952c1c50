<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFSelectIndex" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The indexes a transition sets (WFSelectIndex.aspx?UNIKEY=<key>&PROPID=<ids>&PROPVAL=<values ♠-separated>): the
     properties with their values; the callback of cbPnlMenu hands back the chosen ids, values and display text
     (cpPropertyIDs, cpPropertyValues, cpDisplayValue). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Indexes</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function HideProcessWindow() { if (window.parent && window.parent !== window && window.parent.HideProcessWindow) window.parent.HideProcessWindow(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:HiddenField ID="hdnPropertyIDs" runat="server" />
  <asp:HiddenField ID="hdnPropertyValues" runat="server" />
  <asp:HiddenField ID="hdnDisplayValue" runat="server" />
  <dx:ASPxCallbackPanel ID="cbPnlMenu" runat="server" OnCallback="cbPnlMenu_Callback">
    <dx:ASPxGridView ID="GrdMain" runat="server" OnHtmlRowCreated="GrdMain_HtmlRowCreated" OnDataBinding="GrdMain_DataBinding" />
  </dx:ASPxCallbackPanel>
  <dx:ASPxButton ID="btnOK" runat="server" Text="OK" AutoPostBack="false" />
  <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false" />
  <dx:ASPxPopupMenu ID="ContextTextEdit" runat="server" />
  <dx:ASPxPopupMenu ID="ContextDateEdit" runat="server" />
</form>
</body>
</html>
