<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.UsersGroups" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Users and groups (the administrator's page): the lists of users, Windows users, groups, external, concurrent
     and connected users and the login settings, each filled by a post-back of __EVENTARGUMENT ("TabAllUsers",
     "FILLGROUPS", "FILLEXTUSERS", ...; UsersGroups.Page_Load). New/Edit open NewUser.aspx and NewGroup.aspx. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Users and groups</title><link rel="stylesheet" href="css/site.css" /><script type="text/javascript">function HideProcessWindow() { }
  function Post(arg) { __doPostBack('', arg); }
  // the user row chosen in the users' list (its USERID cell, its index for DELETE##<index>,1,<new owner>)
  function FocusedUser() { var rows = Array.prototype.slice.call(document.querySelectorAll('#gvAllUsers tr[data-key]')), r = document.querySelector('#gvAllUsers tr.dxgvFocusedRow[data-key]'), c = r && r.querySelector('[data-field=USERID]'); return c ? { id: c.textContent.trim(), index: rows.indexOf(r) } : null; }
  // the licence checks' answers (UsersGroups.Page_Load registers them): the new user's page for its kind
  function AllowConCreate() { window.open('NewUser.aspx?ACTIONTYPE=1&UserType=ConcurrentUser', '_blank'); }
  function AllowCreate(r) { window.open('AddADUsers.aspx?UserType=NormalUser&READONLYFORADD=' + r, '_blank'); }
  function AllowConADCreate(r) { window.open('AddADUsers.aspx?UserType=ConcurrentUser&READONLYFORADD=' + r, '_blank'); }
  // New/Edit open NewUser.aspx (ACTIONTYPE 1 new, 2 edit; UserType; USERID) and NewGroup.aspx (ACTIONTYPE, GROUPID) in GeneralWindow
  function ugKey(grid, field) { var r = document.querySelector('#' + grid + ' tr.dxgvFocusedRow td[data-field="' + field + '"]'); return r ? r.textContent : ''; }
  function ugOpen(url, header) { _GeneralWindow.SetHeaderText(header); _GeneralWindow.SetContentUrl(url); _GeneralWindow.Show(); }
  function ugUser(mode, type, grid) { var id = mode == 2 ? ugKey(grid, 'USERID') : ''; if (mode == 2 && !id) { alert('Select a user.'); return; } ugOpen('NewUser.aspx?ACTIONTYPE=' + mode + '&UserType=' + type + '&USERID=' + id, 'User'); }
  function ugGroup(mode) { var id = mode == 2 ? ugKey('gvGroups', 'GROUPID') : ''; if (mode == 2 && !id) { alert('Select a group.'); return; } ugOpen('NewGroup.aspx?ACTIONTYPE=' + mode + '&GROUPID=' + id, 'Group'); }
  function RefreshGrid_Group() { __doPostBack('', 'FILLGROUPS'); }
  // external users: New asks the licence ("EXTVALIDATION"), whose answer AllowExtCreate opens ExternalUsersList.aspx
  // (ACTIONTYPE 1 new, 2 edit; USERID); Delete posts DELETE##<row>,4
  function ugExtRow() { var rows = Array.prototype.slice.call(document.querySelectorAll('#gvExtUser tr[data-key]')), r = document.querySelector('#gvExtUser tr.dxgvFocusedRow[data-key]'); return r ? { id: r.getAttribute('data-key'), index: rows.indexOf(r) } : null; }
  function AllowExtCreate() { ugOpen('ExternalUsersList.aspx?ACTIONTYPE=1&USERID=', 'External user'); }
  function ugExtEdit() { var u = ugExtRow(); if (!u) { alert('Select a user.'); return; } ugOpen('ExternalUsersList.aspx?ACTIONTYPE=2&USERID=' + encodeURIComponent(u.id), 'External user'); }
  function ugExtDelete() { var u = ugExtRow(); if (u && confirm('Delete this external user?')) Post('DELETE##' + u.index + ',4,'); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxPopupControl ID="popupDeleteUser" runat="server" />
  <dx:ASPxLabel ID="lblDeleteOwner" runat="server" Text="A deleted user's documents go to:" />
  <dx:ASPxComboBox ID="cmbUsers" runat="server" />
  <dx:ASPxButton ID="btnConfirmDelete" runat="server" AutoPostBack="false" Text="Delete" ClientSideEvents-Click="function(){var u=FocusedUser(), c=document.querySelector('[name=cmbUsers]'); if (u) Post('DELETE##' + u.index + ',1,' + (c ? c.value : ''));}" />
  <dx:ASPxButton ID="btnCancelDelete" runat="server" AutoPostBack="false" Text="Cancel" ClientSideEvents-Click="function(){var c=document.querySelector('[name=cmbUsers]'); if (c) c.selectedIndex=-1;}" />
  <dx:ASPxGridViewExporter ID="exporter" runat="server" />
  <asp:UpdatePanel ID="UpdateTab" runat="server" UpdateMode="Conditional" OnUnload="UpdateTab_Unload"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPanel ID="pnlMenu" runat="server" />
  <%-- the page's lists (lstUG's value names the one the export menu writes), each filled by its post-back --%>
  <dx:ASPxListBox ID="lstUG" runat="server" SelectedIndex="0" ClientSideEvents-SelectedIndexChanged="function(){ Post({ 'Users': 'TabAllUsers', 'Groups': 'FILLGROUPS', 'ExtUsers': 'FILLEXTUSERS', 'ConUsers': 'TabConUsers', 'Connected User': 'FILLCONNECTEDUSER', 'Connection Log': 'FILLCONNECTIONLOG' }[document.querySelector('[name=lstUG]').value]); }"><Items>
    <dx:ListEditItem Text="Users" Value="Users" /><dx:ListEditItem Text="Groups" Value="Groups" /><dx:ListEditItem Text="External users" Value="ExtUsers" />
    <dx:ListEditItem Text="Concurrent users" Value="ConUsers" /><dx:ListEditItem Text="Connected users" Value="Connected User" /><dx:ListEditItem Text="Connection log" Value="Connection Log" />
  </Items></dx:ASPxListBox>
  <dx:ASPxPanel ID="pnlTitle" runat="server" />
  <dx:ASPxImage ID="imgTitle" runat="server" />
  <dx:ASPxLabel ID="lblTitle" runat="server" />
  <asp:UpdatePanel ID="UpdatePanel3" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxMenu ID="mnuExporter" runat="server" AutoPostBack="true" OnItemClick="mnuExporter_ItemClick"><Items><dx:MenuItem Name="TIPDF" Text="PDF" /><dx:MenuItem Name="TIXLS" Text="XLS" /><dx:MenuItem Name="TIXLSX" Text="XLSX" /><dx:MenuItem Name="TIRTF" Text="RTF" /><dx:MenuItem Name="TICSV" Text="CSV" /></Items></dx:ASPxMenu>
  <dx:ASPxPageControl ID="pgCtrlUG" runat="server" />
  <asp:UpdatePanel ID="UpdatePanel1" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPageControl ID="pageUsers" runat="server" />
  <dx:ASPxGridView ID="gvAllUsers" runat="server" OnDataBinding="gvAllUsers_DataBinding" OnHtmlRowPrepared="gvAllUsers_HtmlRowPrepared" />
  <dx:ASPxLabel ID="lblNormalUserCnt" runat="server" Text="Users:" />
  <dx:ASPxLabel ID="lblNormalUserCntAns" runat="server" />
  <dx:ASPxButton ID="btnNew" runat="server" AutoPostBack="false" ClientSideEvents-Click="function(){ugUser(1, 'NormalUser', 'gvAllUsers');}" Text="New" />
  <dx:ASPxButton ID="btnEdit" runat="server" AutoPostBack="false" ClientSideEvents-Click="function(){ugUser(2, 'NormalUser', 'gvAllUsers');}" Text="Edit" />
  <dx:ASPxButton ID="btnDelete" runat="server" AutoPostBack="false" Text="Delete" ClientSideEvents-Click="function(){var u=FocusedUser(), c=document.querySelector('[name=cmbUsers]'); if (u) if (confirm('Delete ' + u.id + '? Its documents go to the user chosen above.')) Post('DELETE##' + u.index + ',1,' + (c ? c.value : ''));}" />
  <dx:ASPxGridView ID="gvADUsers" runat="server" OnDataBinding="gvADUsers_DataBinding" />
  <dx:ASPxLabel ID="lblNormalADUserCnt" runat="server" Text="Active Directory users:" />
  <dx:ASPxLabel ID="lblNormalADUserCntAns" runat="server" />
  <dx:ASPxButton ID="btnAdd" runat="server" AutoPostBack="false" Text="Add" ClientSideEvents-Click="function(){Post('VALIDATION');}" />
  <asp:UpdatePanel ID="UPListGroup" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxGridView ID="gvGroups" runat="server" OnDataBinding="gvGroups_DataBinding" />
  <dx:ASPxButton ID="btnGrpNew" runat="server" AutoPostBack="false" ClientSideEvents-Click="function(){ugGroup(1);}" Text="New group" />
  <dx:ASPxButton ID="btnGrpEdit" runat="server" AutoPostBack="false" ClientSideEvents-Click="function(){ugGroup(2);}" Text="Edit group" />
  <dx:ASPxButton ID="btnGrpDelete" runat="server" AutoPostBack="false" Text="Delete group" ClientSideEvents-Click="function(){if (!ugKey('gvGroups', 'GROUPID')) alert('Select a group.'); else if (confirm('Delete the group?')) Post('DELETE##0,2,');}" />
  <asp:UpdatePanel ID="UPExtUsers" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxGridView ID="gvExtUser" runat="server" KeyFieldName="USERID" OnDataBinding="gvExtUser_DataBinding" />
  <dx:ASPxLabel ID="lblExtUserCnt" runat="server" Text="External users:" />
  <dx:ASPxLabel ID="lblExtUserCntAns" runat="server" />
  <dx:ASPxButton ID="btnExtNew" runat="server" AutoPostBack="false" Text="New" ClientSideEvents-Click="function(){Post('EXTVALIDATION');}" />
  <dx:ASPxButton ID="btnExtEdit" runat="server" AutoPostBack="false" Text="Edit" ClientSideEvents-Click="function(){ugExtEdit();}" />
  <dx:ASPxButton ID="btnExtDelete" runat="server" AutoPostBack="false" Text="Delete" ClientSideEvents-Click="function(){ugExtDelete();}" />
  <asp:UpdatePanel ID="UPConUsers" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPageControl ID="pageConUsers" runat="server" />
  <dx:ASPxGridView ID="gvConUsers" runat="server" OnDataBinding="gvConUsers_DataBinding" />
  <dx:ASPxLabel ID="lblConcUserCnt" runat="server" Text="Concurrent users:" />
  <dx:ASPxLabel ID="lblConcUserCntAns" runat="server" />
  <dx:ASPxButton ID="btnConNew" runat="server" AutoPostBack="false" Text="New" ClientSideEvents-Click="function(){Post('CONVALIDATION');}" />
  <dx:ASPxButton ID="btnConEdit" runat="server" AutoPostBack="false" Text="Edit" ClientSideEvents-Click="function(){ugUser(2, 'ConcurrentUser', 'gvConUsers');}" />
  <dx:ASPxButton ID="btnConcDelete" runat="server" AutoPostBack="false" Text="Delete" />
  <dx:ASPxGridView ID="gvConADUsers" runat="server" OnDataBinding="gvConADUsers_DataBinding" />
  <dx:ASPxLabel ID="lblConcADUserCnt" runat="server" Text="Concurrent Active Directory users:" />
  <dx:ASPxLabel ID="lblConcADUserCntAns" runat="server" />
  <dx:ASPxButton ID="btnConAdd" runat="server" AutoPostBack="false" Text="Add" ClientSideEvents-Click="function(){Post('CONADVALIDATION');}" />
  <asp:UpdatePanel ID="UPConnecteduser" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxGridView ID="gvConnectedUser" runat="server" OnDataBinding="gvConnectedUser_DataBinding" />
  <dx:ASPxLabel ID="lblConnectedUserCnt" runat="server" Text="Connected users:" />
  <dx:ASPxLabel ID="lblConnectedUserCntAns" runat="server" />
  <dx:ASPxButton ID="btnRefreshConuser" runat="server" AutoPostBack="false" Text="Refresh" ClientSideEvents-Click="function(){Post('REFRESHCONNECTEDUSER');}" />
  <dx:ASPxButton ID="btnDeleteConUser" runat="server" AutoPostBack="false" Text="Disconnect" />
  <asp:UpdatePanel ID="UPConnectionLog" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="lbltitel" runat="server" Text="Connection log: delete the entries before" />
  <dx:ASPxDateEdit ID="dateeditlog" runat="server" />
  <dx:ASPxButton ID="btnDeleteLog" runat="server" AutoPostBack="false" Text="Delete log" ClientSideEvents-Click="function(){Post('DELETECONNECTIONLOG');}" />
  <dx:ASPxGridView ID="gvConnectionLog" runat="server" OnDataBinding="gvConnectionLog_DataBinding" OnHtmlRowPrepared="gvConnectionLog_HtmlRowPrepared" />
  <asp:UpdatePanel ID="upPanelLoginAttempts" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPanel ID="ASPxPanel1" runat="server" />
  <dx:ASPxCheckBox ID="chkLoginAttempts" runat="server" Text="Lock a user out after this many failed sign-ins" />
  <dx:ASPxLabel ID="lblNote" runat="server" />
  <dx:ASPxSpinEdit ID="txtLoginAttempts" runat="server" />
  <dx:ASPxButton ID="btnSaveLoginAttempts" runat="server" AutoPostBack="false" Text="Save" ClientSideEvents-Click="function(){Post('LOGINATTEMPTS');}" />
  <dx:ASPxPanel ID="ASPxPanel2" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Two-factor sign-in:" />
  <dx:ASPxCheckBox ID="chkApp" runat="server" Text="Authenticator app" />
  <dx:ASPxCheckBox ID="chkEmail" runat="server" Text="Code by e-mail" />
  <dx:ASPxCheckBox ID="chkRemem" runat="server" Text="Remember the browser for (days)" />
  <dx:ASPxSpinEdit ID="spnRemem" runat="server" />
  <dx:ASPxButton ID="btnSaveTWOFASettings" runat="server" AutoPostBack="false" Text="Save" ClientSideEvents-Click="function(){Post('SAVETWOFASETTINGS');}" />
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Reset a user's two-factor sign-in:" />
  <dx:ASPxComboBox ID="cmbUser" runat="server" />
  <dx:ASPxButton ID="btnResetUserTwoFA" runat="server" AutoPostBack="false" Text="Reset" ClientSideEvents-Click="function(){Post('RESETUSERTWOFA');}" />
  <dx:ASPxPopupControl ID="GeneralWindow" runat="server" ClientInstanceName="_GeneralWindow" Width="900" Height="640"><dx:PopupControlContentControl ID="PopupControlContentControl4" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
