<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.DocNotes_RightPnl" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- DocNotes-RightPnl (FID: the file or folder): the notes panel beside the preview; its edit button opens
     DocumentNotes.aspx for the item. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Notes</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function EditNotes() { window.open('DocumentNotes.aspx?FFID=' + encodeURIComponent(document.getElementById('PnlNotes_TxtFFID').value), 'DocumentNotes', 'width=520,height=480'); return false; }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxRoundPanel ID="PnlNotes" runat="server" HeaderText="Notes">
      <asp:UpdatePanel ID="UPDocNotes" runat="server" UpdateMode="Conditional"><ContentTemplate>
        <asp:Label ID="Label2" runat="server" Text="Notes" />
        <asp:HiddenField ID="PnlNotes_TxtFFID" runat="server" />
        <asp:ImageButton ID="PnlNotes_BtnEditNotes" runat="server" ImageUrl="images/edit.png" AlternateText="Edit notes" ToolTip="Edit notes" OnClientClick="return EditNotes();" />
        <asp:Label ID="PnlNotes_LblDocNotes" runat="server" />
      </ContentTemplate></asp:UpdatePanel>
  </dx:ASPxRoundPanel>
  <dx:ASPxLoadingPanel ID="lpDocNotes" runat="server" />
</form>
</body>
</html>
