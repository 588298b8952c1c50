<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.NewGroup" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- A group's page (ACTIONTYPE 1 new, 2 edit; GROUPID): name, description, members, rights. Save posts back
     __EVENTARGUMENT "SAVE" (NewGroup.Page_Load), the read-only box "READONLY", the apply link "APPLYALLUSERS". --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Group</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="NGScriptManager" runat="server" />
  <asp:HiddenField ID="hdnOwnerRight" runat="server" /><asp:HiddenField ID="hdnIsReadOnly" runat="server" />
  <p><dx:ASPxLabel ID="lblName" runat="server" Text="Name" /> <dx:ASPxTextBox ID="txtName" runat="server" /></p>
  <p><dx:ASPxLabel ID="lblDesc" runat="server" Text="Description" /> <dx:ASPxTextBox ID="txtDesc" runat="server" /></p>
  <asp:UpdatePanel ID="UpdatePanel2" runat="server"><ContentTemplate>
    <dx:ASPxMenu ID="mnuReadOnly" runat="server"><Items><dx:MenuItem><Template>
      <dx:ASPxCheckBox ID="chkReadOnly" runat="server" Text="Read only" onclick="__doPostBack('','READONLY')" /></Template></dx:MenuItem></Items></dx:ASPxMenu>
  </ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="UpdatePanel3" runat="server"><ContentTemplate>
    <dx:ASPxRoundPanel ID="ASPxRoundPanel2" runat="server" HeaderText="Users">
      <dx:ASPxCheckBoxList ID="ClbxUser" runat="server" /></dx:ASPxRoundPanel>
  </ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
    <dx:ASPxRoundPanel ID="ASPxRoundPanel3" runat="server" HeaderText="Default security">
      <dx:ASPxMenu ID="mnuDefaultSecurity" runat="server"><Items><dx:MenuItem><Template><dx:ASPxCheckBox ID="chkGroup0" runat="server" Text="List" /> <dx:ASPxCheckBox ID="chkGroup1" runat="server" Text="Preview" /> <dx:ASPxCheckBox ID="chkGroup2" runat="server" Text="Download" /> <dx:ASPxCheckBox ID="chkGroup3" runat="server" Text="Create new files" /> <dx:ASPxCheckBox ID="chkGroup4" runat="server" Text="Add new versions" /> <dx:ASPxCheckBox ID="chkGroup5" runat="server" Text="Undo checkout" /> <dx:ASPxCheckBox ID="chkGroup6" runat="server" Text="Delete and overwrite versions" /> <dx:ASPxCheckBox ID="chkGroup7" runat="server" Text="Change security" /> <dx:ASPxCheckBox ID="chkGroup8" runat="server" Text="Change ownership" /> </Template></dx:MenuItem></Items></dx:ASPxMenu>
      <dx:ASPxMenu ID="mnuSecurity" runat="server"><Items><dx:MenuItem><Template><dx:ASPxCheckBox ID="chkSec0" runat="server" Text="Create sub-folders" /> <dx:ASPxCheckBox ID="chkSec1" runat="server" Text="Export" /> <dx:ASPxCheckBox ID="chkSec2" runat="server" Text="Profile access" /> </Template></dx:MenuItem></Items></dx:ASPxMenu>
      <dx:ASPxHyperLink ID="hlApplyUsers" runat="server" Text="Apply to all users" NavigateUrl="javascript:__doPostBack('','APPLYALLUSERS')" />
    </dx:ASPxRoundPanel>
    <dx:ASPxRoundPanel ID="ASPxRoundPanel1" runat="server" HeaderText="Rights">
      <dx:ASPxMenu ID="mnuRightSecurity" runat="server"><Items><dx:MenuItem><Template><dx:ASPxCheckBox ID="chkRights0" runat="server" Text="Create cabinets" /> <dx:ASPxCheckBox ID="chkRights1" runat="server" Text="Create sections" /> <dx:ASPxCheckBox ID="chkRights2" runat="server" Text="Create profiles and indexes" /> <dx:ASPxCheckBox ID="chkRights3" runat="server" Text="Set audit settings" /> <dx:ASPxCheckBox ID="chkRights4" runat="server" Text="Query the audit trail" /> <dx:ASPxCheckBox ID="chkRights5" runat="server" Text="Customise statuses and icons" /> <dx:ASPxCheckBox ID="chkRights6" runat="server" Text="Set templates" /> <dx:ASPxCheckBox ID="chkRights7" runat="server" Text="Empty the recycle bin" /> <dx:ASPxCheckBox ID="chkRights8" runat="server" Text="Create public links" /> <dx:ASPxCheckBox ID="chkRights9" runat="server" Text="Edit workflows" /> <dx:ASPxCheckBox ID="chkRights10" runat="server" Text="Create e-forms" /> <dx:ASPxCheckBox ID="chkRights11" runat="server" Text="E-mail sender jobs" /> </Template></dx:MenuItem></Items></dx:ASPxMenu>
    </dx:ASPxRoundPanel>
  </ContentTemplate></asp:UpdatePanel>
  <p><dx:ASPxButton ID="btnSave" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','SAVE');}" />
     <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false" ClientSideEvents-Click="function(){parent._GeneralWindow.Hide();}" /></p>
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
