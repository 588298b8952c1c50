<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.AddADUsers" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Adding users from the directory (?UserType=NormalUser|ConcurrentUser&READONLYFORADD=T|F): the directory's users (ADSETTINGS, SERVERSETTINGS OUQUERY) in a grid to tick, their groups, read-only and web access, default rights; "SAVE" adds the ticked ones within the licence's user counts (the file server). With no directory server the list stays empty, or the connection's error is shown. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Add directory users</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function Post(arg) { __doPostBack('', arg); }
  function CloseADUser() { window.close(); }
  function SelectOU() { window.open('OrgUnitListing.aspx', 'ou'); }
  function CloseOUListing(name, dn) { Post('REFILLGRIDUSERSFOROU\u2660\u2660' + name + '\u2660' + dn); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxLoadingPanel ID="lpProperty" runat="server" />
  <dx:ASPxGlobalEvents ID="ASPxGlobalEvents1" runat="server" />
  <dx:ASPxCallback ID="callbackMain" runat="server" OnCallback="callbackMain_Callback" />
  <asp:UpdatePanel ID="upADUser" runat="server" UpdateMode="Conditional" OnUnload="UpdateTab_Unload"><ContentTemplate>
    <asp:HiddenField ID="hdnResult" runat="server" /><asp:HiddenField ID="hdnSelectedOU" runat="server" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Organisational unit" />
  <dx:ASPxButtonEdit ID="btnBrowseOUs" runat="server" ReadOnly="true" ClientSideEvents-ButtonClick="function(){SelectOU();}" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Search" />
  <dx:ASPxButtonEdit ID="btnSearchMain_new1" runat="server" ClientSideEvents-ButtonClick="function(){Post('REFILLGRIDUSERS\u2660\u2660');}" />
  <dx:ASPxRoundPanel ID="ASPxRoundPanel1" runat="server" HeaderText="Users" />
  <dx:ASPxGridView ID="gvUsers" runat="server" KeyFieldName="UID" OnHtmlRowCreated="gvUsers_HtmlRowCreated" OnDataBinding="gvUsers_DataBinding">
    <Columns>
      <dx:GridViewDataTextColumn Name="CHECK" FieldName="CHECK" Caption=" "><DataItemTemplate>
        <dx:ASPxCheckBox ID="chkCheck" runat="server" OnInit="chkCheck_Init" />
      </DataItemTemplate></dx:GridViewDataTextColumn>
      <dx:GridViewDataTextColumn FieldName="USERNAME" Caption="User name" /><dx:GridViewDataTextColumn FieldName="FULLNAME" Caption="Full name" />
      <dx:GridViewDataTextColumn FieldName="EMAIL" Caption="E-mail" />
    </Columns>
  </dx:ASPxGridView>
  <dx:ASPxRoundPanel ID="ASPxRoundPanel2" runat="server" HeaderText="Groups" />
  <dx:ASPxCheckBoxList ID="clbxGroup" runat="server" OnDataBinding="Clbx_DataBinding" />
  <dx:ASPxCheckBox ID="chkReadOnly" runat="server" Text="Read-only user" ClientSideEvents-CheckedChanged="function(){Post('READONLYVALUECHANGED');}" />
  <dx:ASPxCheckBox ID="chkAllowWeb" runat="server" Text="Allow web access" />
  <dx:ASPxLabel ID="lblDesc" runat="server" Text="Description" /> <dx:ASPxTextBox ID="txtDesc" runat="server" />
  <dx:ASPxRoundPanel ID="ASPxRoundPanel3" runat="server" HeaderText="Default rights" />
  <dx:ASPxMenu ID="mnuDefaultSecurity" runat="server"><Items><dx:MenuItem Text="Rights"><Template><dx:ASPxCheckBox ID="chkRights0" runat="server" Text="List" /><dx:ASPxCheckBox ID="chkRights1" runat="server" Text="Preview" /><dx:ASPxCheckBox ID="chkRights2" runat="server" Text="Download" /><dx:ASPxCheckBox ID="chkRights3" runat="server" Text="Create new files" /><dx:ASPxCheckBox ID="chkRights4" runat="server" Text="Add new versions" /><dx:ASPxCheckBox ID="chkRights5" runat="server" Text="Undo checkout" /><dx:ASPxCheckBox ID="chkRights6" runat="server" Text="Delete and overwrite versions" /><dx:ASPxCheckBox ID="chkRights7" runat="server" Text="Change security" /><dx:ASPxCheckBox ID="chkRights8" runat="server" Text="Change ownership" /><dx:ASPxCheckBox ID="chkRights9" runat="server" Text="Create sub-folders" /><dx:ASPxCheckBox ID="chkRights10" runat="server" Text="Export" /><dx:ASPxCheckBox ID="chkRights11" runat="server" Text="Profile access" /></Template></dx:MenuItem></Items></dx:ASPxMenu>
  <dx:ASPxLabel ID="lblCount" runat="server" Text="Users left" /> <dx:ASPxLabel ID="lblUserCount" runat="server" />
  <dx:ASPxButton ID="btnAdd" runat="server" Text="Add" AutoPostBack="false" ClientSideEvents-Click="function(){Post('SAVE');}" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){window.close();}" />
  <dx:ASPxPopupControl ID="GeneralWindow" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl4" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
