<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Ownership" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Ownership (the property form's folder ownership setting): the controls its code-behind declares, in their plainest
     working markup; the check box enables the user list (post-back chkOwnerShip_Check), OK saves (SAVEOWNERSHIP). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Ownership</title><link rel="stylesheet" href="css/site.css" /><script type="text/javascript">function HideProcessWindow() { }</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxRoundPanel ID="pnlMain" runat="server" HeaderText="Ownership">
    <asp:UpdatePanel ID="UPMain" runat="server" UpdateMode="Conditional" OnUnload="UPMain_Unload"><ContentTemplate>
      <dx:ASPxCheckBox ID="chkOwnerShip" runat="server" Text="Documents and folders made here are owned by"
        ClientSideEvents-CheckedChanged="function(s, e) { __doPostBack('', 'chkOwnerShip_Check'); }" />
      <dx:ASPxLabel ID="lblUser" runat="server" Text="User:" />
      <dx:ASPxComboBox ID="cmbUser" runat="server" />
      <dx:ASPxCheckBox ID="chkSubFolder" runat="server" Text="Apply to subfolders" />
    </ContentTemplate></asp:UpdatePanel>
    <dx:ASPxPanel ID="pnlNote" runat="server"><dx:ASPxLabel ID="lblNote" runat="server" Text="Note:" /> <dx:ASPxLabel ID="lblText" runat="server" Text="The owner is given to what is made in the folder from now on." /></dx:ASPxPanel>
    <dx:ASPxPanel ID="ASPxPanel1" runat="server"><dx:ASPxLabel ID="lblNote1" runat="server" Text="Note:" /> <dx:ASPxLabel ID="lblText1" runat="server" Text="Clear the check box to remove the setting." /></dx:ASPxPanel>
    <dx:ASPxButton ID="btnOk" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(s, e) { __doPostBack('', 'SAVEOWNERSHIP'); }" />
    <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){if (parent.HideGeneralWindow) parent.HideGeneralWindow();}" />
  </dx:ASPxRoundPanel>
</form>
</body>
</html>
