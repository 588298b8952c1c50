<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Flaglist" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Flaglist: the document flags (FLAGMASTER) in the grid its code-behind declares (plainest working markup). A row
     clicked is chosen; Edit posts "EDIT" (the chosen flag for the flag entry page), Delete "Delete", Refresh "Refresh". --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Flags</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">function HideProcessWindow() { }</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxGridView ID="gdFlag" runat="server" KeyFieldName="FLAGID" AutoGenerateColumns="false">
    <Columns>
      <dx:GridViewDataImageColumn FieldName="FLAGPATH" Caption=" " />
      <dx:GridViewDataTextColumn FieldName="FLGNAME" Caption="Name" />
      <dx:GridViewDataTextColumn FieldName="FLGDESC" Caption="Description" />
    </Columns>
  </dx:ASPxGridView>
  <input type="button" value="Edit" onclick="__doPostBack('', 'EDIT');" />
  <input type="button" value="Delete" onclick="if (confirm('Delete?')) __doPostBack('', 'Delete');" />
  <input type="button" value="Refresh" onclick="__doPostBack('', 'Refresh');" />
</form>
</body>
</html>
