<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.OrgUnitListing" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The directory's organisational units (ADSETTINGS): the focused one is saved as SERVERSETTINGS OUQUERY by "SAVEOU♠" and handed back to the opener (CloseOUListing). With no directory server the list stays empty, or the connection's error is shown. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Organisational units</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function CloseOUListing(name, dn) { if (window.opener && window.opener.CloseOUListing) window.opener.CloseOUListing(name, dn); window.close(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="upADUser" runat="server" UpdateMode="Conditional"><ContentTemplate><asp:HiddenField ID="hdnResult" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxGridView ID="gvUsers" runat="server" KeyFieldName="DISTINGUISHEDNAME" OnDataBinding="gvUsers_DataBinding" OnHtmlDataCellPrepared="gvUsers_HtmlDataCellPrepared">
    <Columns><dx:GridViewDataTextColumn FieldName="OUNAME" Caption="Unit" /><dx:GridViewDataTextColumn FieldName="PATH" Caption="Path" /></Columns>
  </dx:ASPxGridView>
  <dx:ASPxButton ID="btnAdd" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','SAVEOU\u2660');}" />
</form>
</body>
</html>
