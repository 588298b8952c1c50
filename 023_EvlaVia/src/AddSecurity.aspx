<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.AddSecurity" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- AddSecurity (MODE=N: a user or group to add; else GUID=<user or group> whose rights are edited; FFID=<item>): the
     controls its code-behind declares, in their plainest working markup. Picking a group posts "Setrights_Group##<id>",
     which ticks the group's own rights; Add hands the choice to the property form (or new cabinet) that opened it:
     "Update_GvSecurity##<N|E>##<id>##<name>##<twelve Y/N letters, one a right in the order of RIGHT>". --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Security</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
function HideProcessWindow() { }
// the pick is kept in HiddenField1 across the post-back that ticks the group's rights
function PickRights(list) {
  if (list.value == '') return;
  document.getElementById('HiddenField1').value = list.value + '|' + list.options[list.selectedIndex].text.trim();
  __doPostBack('', 'Setrights_Group##' + list.value);
}
function chosen() {
  var edit = new URLSearchParams(location.search).get('MODE') != 'N';
  if (edit) { var id = document.getElementById('hdnUDID').value; return { mode: 'E', id: id, name: id }; }
  var lists = [document.getElementById('lbGroups'), document.getElementById('lbUser')];
  for (var i = 0; i < lists.length; i++) {
    var o = lists[i] && lists[i].selectedIndex >= 0 ? lists[i].options[lists[i].selectedIndex] : null;
    if (o) return { mode: "N", id: o.value, name: o.text.trim() };
  }
  var kept = document.getElementById('HiddenField1').value.split('|');
  return kept[0] != '' ? { mode: 'N', id: kept[0], name: kept[1] } : null;
}
function AddRights() {
  var c = chosen();
  if (c == null) return;
  var rights = '';
  for (var i = 0; i <= 8; i++) rights += document.querySelector('[id$="_chk' + i + '_I"]').checked ? 'Y' : 'N';
  for (var i = 0; i <= 2; i++) rights += document.querySelector('[id$="_chkOther' + i + '_I"]').checked ? 'Y' : 'N';
  var page = window.opener || window.parent;
  page.__doPostBack('', 'Update_GvSecurity##' + c.mode + '##' + c.id + '##' + c.name + '##' + rights);
  if (window.opener) window.close();
}
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:HiddenField ID="hdnOwnerRight" runat="server" />
  <asp:HiddenField ID="hdnIsReadOnly" runat="server" />
  <asp:HiddenField ID="HiddenField1" runat="server" />
  <dx:ASPxPageControl ID="pageNewSecurity" runat="server"><TabPages><dx:TabPage Name="Users" Text="Users" /><dx:TabPage Name="Groups" Text="Groups" /></TabPages></dx:ASPxPageControl>
  <fieldset><legend>Users</legend><dx:ASPxListBox ID="lbUser" runat="server" onchange="PickRights(this)" /></fieldset>
  <fieldset><legend>Groups</legend><dx:ASPxListBox ID="lbGroups" runat="server" onchange="PickRights(this)" /></fieldset>
  <asp:UpdatePanel ID="UpdatePanel1" runat="server" UpdateMode="Conditional" OnUnload="UpdatePanel1_Unload"><ContentTemplate>
    <dx:ASPxRoundPanel ID="rndpnlCustomControl" runat="server" HeaderText="Rights">
      <dx:ASPxMenu ID="mnuRights" runat="server"><Items><dx:MenuItem Name="Rights"><Template>
        <dx:ASPxCheckBox ID="chk0" runat="server" Text="List" /><dx:ASPxCheckBox ID="chk1" runat="server" Text="Preview" />
        <dx:ASPxCheckBox ID="chk2" runat="server" Text="Read" /><dx:ASPxCheckBox ID="chk3" runat="server" Text="New file" />
        <dx:ASPxCheckBox ID="chk4" runat="server" Text="Create version" /><dx:ASPxCheckBox ID="chk5" runat="server" Text="Undo check-out" />
        <dx:ASPxCheckBox ID="chk6" runat="server" Text="Overwrite and delete" /><dx:ASPxCheckBox ID="chk7" runat="server" Text="Change security" />
        <dx:ASPxCheckBox ID="chk8" runat="server" Text="Change owner" />
      </Template></dx:MenuItem></Items></dx:ASPxMenu>
      <dx:ASPxMenu ID="mnuOther" runat="server"><Items><dx:MenuItem Name="Other"><Template>
        <dx:ASPxCheckBox ID="chkOther0" runat="server" Text="New folder" /><dx:ASPxCheckBox ID="chkOther1" runat="server" Text="Export" />
        <dx:ASPxCheckBox ID="chkOther2" runat="server" Text="Set available profile" />
      </Template></dx:MenuItem></Items></dx:ASPxMenu>
    </dx:ASPxRoundPanel>
    <asp:HiddenField ID="hdnUDID" runat="server" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnAdd" runat="server" Text="Add" AutoPostBack="false" ClientSideEvents-Click="function(){AddRights();}" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){ if (parent != window && parent.HideGeneralWindow) parent.HideGeneralWindow(); else window.close(); }" />
</form>
</body>
</html>
