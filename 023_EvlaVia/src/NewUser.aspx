<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.NewUser" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- A user's page (ACTIONTYPE 1 new, 2 edit; USERID; UserType NormalUser/ConcurrentUser): authentication, name,
     password, full name, e-mail, groups, default rights. The buttons post back __EVENTARGUMENT "SAVE", "RESET",
     "GETUSERID" (change password) and the boxes their change events (NewUser.Page_Load). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>User</title><link rel="stylesheet" href="css/site.css" /><script type="text/javascript">function HideProcessWindow() { }
  // after a save: the users list of the page around (Users_Groups) filled again for the user type
  function AllowRefresh(type) { if (parent.__doPostBack) parent.__doPostBack('', 'REFRESH_NEWUSER##' + type); }
  // Change (btnChangePswd, "GETUSERID"): the user's new password on Change_Password, closed by its ClosePassword
  function OpenChangePswd(uid) { GeneralWindowChangePWd.SetContentUrl('Change_Password.aspx?USERID=' + encodeURIComponent(uid)); GeneralWindowChangePWd.Show(); }
  function ClosePassword(r) { GeneralWindowChangePWd.Hide(); }</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UpdateTab" runat="server" OnUnload="UpdateTab_Unload"><ContentTemplate>
    <dx:ASPxRoundPanel ID="ASPxRoundPanel1" runat="server" HeaderText="Options">
      <dx:ASPxMenu ID="mnuUserOptions" runat="server"><Items><dx:MenuItem><Template>
        <dx:ASPxCheckBox ID="chkUserOptions0" runat="server" Text="Read-only user" onclick="__doPostBack('','READONLYCHECKEDCHANGED')" />
        <dx:ASPxCheckBox ID="chkUserOptions1" runat="server" Text="Web access" />
        <dx:ASPxCheckBox ID="chkUserOptions2" runat="server" Text="Active" /></Template></dx:MenuItem></Items></dx:ASPxMenu>
    </dx:ASPxRoundPanel>
    <dx:ASPxRoundPanel ID="ASPxRoundPanel2" runat="server" HeaderText="User">
      <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
        <p><dx:ASPxLabel ID="lblAuth" runat="server" Text="Authentication" />
           <dx:ASPxComboBox ID="cmbAuth" runat="server" ClientSideEvents-SelectedIndexChanged="function(){__doPostBack('','CMBAUTHSELECTIONCHANGED');}"><Items><dx:ListEditItem Text="Standard" Value="0" /><dx:ListEditItem Text="Windows" Value="1" /></Items></dx:ASPxComboBox>
           <dx:ASPxButton ID="btnLicenseType" runat="server" Text="Licence type" OnClick="btnLicenseType_Click" /></p>
        <p><dx:ASPxLabel ID="lblUserName" runat="server" Text="User name" /> <dx:ASPxTextBox ID="txtUser" runat="server" />
           <dx:ASPxHyperLink ID="lnkADUses" runat="server" /></p>
        <p><dx:ASPxLabel ID="lblPswd" runat="server" Text="Password" /> <dx:ASPxTextBox ID="txtPswd" runat="server" Password="true" />
           <dx:ASPxButton ID="btnChangePswd" runat="server" Text="Change" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','GETUSERID');}" /></p>
        <p><dx:ASPxLabel ID="lblConPswd" runat="server" Text="Confirm password" /> <dx:ASPxTextBox ID="txtConPswd" runat="server" Password="true" /></p>
        <p><dx:ASPxLabel ID="lblFullName" runat="server" Text="Full name" /> <dx:ASPxTextBox ID="txtFullName" runat="server" /></p>
        <p><dx:ASPxLabel ID="lblEmail" runat="server" Text="E-mail" /> <dx:ASPxTextBox ID="txtEmail" runat="server" /> <dx:ASPxLabel ID="lblEmaildesc" runat="server" /></p>
        <p><dx:ASPxLabel ID="lblDesc" runat="server" Text="Description" /> <dx:ASPxTextBox ID="txtDesc" runat="server" /></p>
      </ContentTemplate></asp:UpdatePanel>
    </dx:ASPxRoundPanel>
    <asp:UpdatePanel ID="UpdatePanel3" runat="server"><ContentTemplate>
      <dx:ASPxRoundPanel ID="ASPxRoundPanel3" runat="server" HeaderText="Override">
        <dx:ASPxCheckBox ID="chkOverride" runat="server" Text="Override rights of" onclick="__doPostBack('','CHKOVERIDECHECKEDCHANGED')" />
        <dx:ASPxLabel ID="lblOverUser" runat="server" Text="User" />
        <dx:ASPxComboBox ID="cmbOverUser" runat="server" ClientSideEvents-SelectedIndexChanged="function(){__doPostBack('','CMBUSERNAME');}" />
        <dx:ASPxLabel ID="lblNote" runat="server" Text="Note" /> <dx:ASPxLabel ID="lblNoteDesc" runat="server" />
      </dx:ASPxRoundPanel>
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UpdatePanel2" runat="server"><ContentTemplate>
      <dx:ASPxRoundPanel ID="ASPxRoundPanel4" runat="server" HeaderText="Groups">
        <dx:ASPxCheckBoxList ID="clbxGroups" runat="server" />
      </dx:ASPxRoundPanel>
      <dx:ASPxRoundPanel ID="ASPxRoundPanel5" runat="server" HeaderText="Default security">
        <dx:ASPxMenu ID="mnuDefaultSecurity" runat="server"><Items><dx:MenuItem><Template><dx:ASPxCheckBox ID="chkGroup0" runat="server" Text="List" /> <dx:ASPxCheckBox ID="chkGroup1" runat="server" Text="Preview" /> <dx:ASPxCheckBox ID="chkGroup2" runat="server" Text="Download" /> <dx:ASPxCheckBox ID="chkGroup3" runat="server" Text="Create new files" /> <dx:ASPxCheckBox ID="chkGroup4" runat="server" Text="Add new versions" /> <dx:ASPxCheckBox ID="chkGroup5" runat="server" Text="Undo checkout" /> <dx:ASPxCheckBox ID="chkGroup6" runat="server" Text="Delete and overwrite versions" /> <dx:ASPxCheckBox ID="chkGroup7" runat="server" Text="Change security" /> <dx:ASPxCheckBox ID="chkGroup8" runat="server" Text="Change ownership" /> <dx:ASPxCheckBox ID="chkGroup9" runat="server" Text="Create sub-folders" /> <dx:ASPxCheckBox ID="chkGroup10" runat="server" Text="Export" /> <dx:ASPxCheckBox ID="chkGroup11" runat="server" Text="Profile access" /> </Template></dx:MenuItem></Items></dx:ASPxMenu>
      </dx:ASPxRoundPanel>
    </ContentTemplate></asp:UpdatePanel>
    <p><dx:ASPxButton ID="btnReset" runat="server" Text="Reset" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','RESET');}" />
       <dx:ASPxButton ID="btnSave" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','SAVE');}" />
       <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){parent._GeneralWindow.Hide();}" /></p>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPopupControl ID="GeneralWindowChangePWd" runat="server" HeaderText="Change password" Width="500" Height="320"><dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
