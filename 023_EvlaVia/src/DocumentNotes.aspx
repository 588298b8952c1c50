<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.DocumentNotes" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- DocumentNotes (FFID: the file or folder): its notes, and a new note added on top of them by "Save" (the page stays open showing them, as its code-behind refreshes them). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Notes</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function CloseNotes() { if (window.opener) window.close(); else if (window.parent && window.parent.HideGeneralWindow) window.parent.HideGeneralWindow(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPNotes" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <div><asp:Label ID="LblNotes" runat="server" AssociatedControlID="TxtNotes" Text="Notes" /></div>
    <asp:TextBox ID="TxtNotes" runat="server" TextMode="MultiLine" Rows="12" Columns="60" />
    <div><asp:Label ID="LblNewNotes" runat="server" AssociatedControlID="TxtNewNotes" Text="New note" /></div>
    <asp:TextBox ID="TxtNewNotes" runat="server" TextMode="MultiLine" Rows="4" Columns="60" />
    <dx:ASPxButton ID="BtnSaved" runat="server" Text="Save" OnClick="BtnSave_Click" />
    <dx:ASPxButton ID="BtnClosed" runat="server" Text="Close" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ CloseNotes(); }" /></dx:ASPxButton>
  </ContentTemplate></asp:UpdatePanel>
</form>
</body>
</html>
