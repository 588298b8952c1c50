<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Option" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Option: the user's options (general, account, shared links, file opening), in the controls its code-behind
     declares (plainest working markup). OK stores the general settings and the account's name, e-mail and description;
     "Shared links" posts "MYSHARE" (the user's shared links), their Delete "DELETESHARE##<token>". --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Options</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
function HideProcessWindow() { }
function ShowProcessWindow() { }
// OK's answer (its script comes before the fields: it runs once they are read) hands the idle time it stored to the
// explorer (its hdnMainIdleTime), which then counts with it
function handOnIdleTime() { var idle = document.getElementById('hdnIdleTime').value, p = window.opener || parent; if (idle && p.field) p.field('hdnMainIdleTime').value = idle; }
function OnCloseClick() { if (document.readyState == 'loading') return document.addEventListener('DOMContentLoaded', OnCloseClick); handOnIdleTime(); if (window.opener) window.close(); else if (parent.HideGeneralWindow) parent.HideGeneralWindow(); }
// Change password opens Change_Password in GeneralWindowChangePWd, which its success closes (ClosePassword)
function ClosePassword(r) { GeneralWindowChangePWd.Hide(); }
function DeleteShare() {
  var row = document.querySelector('#gvShare tr.dxgvFocusedRow');
  if (row && confirm('Delete?')) __doPostBack('', 'DELETESHARE##' + row.getAttribute('data-key') + '##');
}
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UpdateTab" runat="server" UpdateMode="Conditional"><ContentTemplate>
  <dx:ASPxPanel ID="pnlOptionMain" runat="server"><dx:PanelContent runat="server">
    <dx:ASPxPanel ID="pnlMenu" runat="server"><dx:PanelContent runat="server">
      <dx:ASPxListBox ID="lstOptions" runat="server" onchange="if (this.value == 'MYSHARE') __doPostBack('', 'MYSHARE');"><Items>
        <dx:ListEditItem Text="General" Value="GENERAL" /><dx:ListEditItem Text="Account" Value="ACCOUNT" /><dx:ListEditItem Text="Shared links" Value="MYSHARE" /><dx:ListEditItem Text="Open files" Value="OPENFILE" />
      </Items></dx:ASPxListBox>
    </dx:PanelContent></dx:ASPxPanel>
    <dx:ASPxPanel ID="pnlTitle" runat="server"><dx:PanelContent runat="server"><dx:ASPxImage ID="imgTitle" runat="server" /> <dx:ASPxLabel ID="lblTitle" runat="server" /></dx:PanelContent></dx:ASPxPanel>
    <dx:ASPxPageControl ID="pgctrlOption" runat="server"><TabPages><dx:TabPage Name="General" Text="General" /><dx:TabPage Name="Account" Text="Account" /><dx:TabPage Name="Share" Text="Shared links" /><dx:TabPage Name="OpenFile" Text="Open files" /></TabPages></dx:ASPxPageControl>
    <fieldset><legend>General</legend>
      <dx:ASPxCheckBox ID="chkLogOut" runat="server" Text="Log out when the browser is idle for (minutes)" ClientSideEvents-CheckedChanged="function(s,e){spnLogout.SetEnabled(s.GetChecked());}" /> <dx:ASPxSpinEdit ID="spnLogout" runat="server" ClientInstanceName="spnLogout" /><br />
      <dx:ASPxCheckBox ID="chkShowTasInNewkWindow" runat="server" Text="Open tasks in a new browser tab" /><br />
      <dx:ASPxCheckBox ID="chkShowDocViewer" runat="server" Text="Show the document preview" /><br />
      <dx:ASPxCheckBox ID="chkShowProfile" runat="server" Text="Show the profile panel" /><br />
    </fieldset>
    <fieldset><legend>Account</legend>
      <dx:ASPxLabel ID="lblTitleAuthentication" runat="server" Text="Authentication" /> <dx:ASPxLabel ID="lblAuthenticationVal" runat="server" /><br />
      <dx:ASPxLabel ID="lblUserTitle" runat="server" Text="User" /> <dx:ASPxLabel ID="lblUserVal" runat="server" /><br />
      <dx:ASPxLabel ID="lblPassword" runat="server" Text="Password" /> <dx:ASPxTextBox ID="txtPassword" runat="server" Password="true" ReadOnly="true" />
      <dx:ASPxButton ID="btnChangePassword" runat="server" Text="Change password" AutoPostBack="false" ClientSideEvents-Click="function(){GeneralWindowChangePWd.SetContentUrl('Change_Password.aspx'); GeneralWindowChangePWd.Show();}" /><br />
      <dx:ASPxLabel ID="lbl2FACaption" runat="server" Text="Two-factor authentication" /> <dx:ASPxLabel ID="lbl2FA_Status" runat="server" />
      <dx:ASPxButton ID="btn2FA_Manage" runat="server" Text="Manage" AutoPostBack="false" ClientSideEvents-Click="function(){window.open('TwoFAAuthApp.aspx', 'TwoFA');}" /><br />
      <dx:ASPxLabel ID="lblFullName" runat="server" Text="Full name" /> <dx:ASPxTextBox ID="txtFullName" runat="server" /><br />
      <dx:ASPxLabel ID="lblEmail" runat="server" Text="E-mail" /> <dx:ASPxTextBox ID="txtEmail" runat="server" /><br />
      <dx:ASPxLabel ID="lblremark" runat="server" Text="Remark" />
      <dx:ASPxLabel ID="lblDescription" runat="server" Text="Description" /> <dx:ASPxTextBox ID="txtDescription" runat="server" /><br />
    </fieldset>
    <fieldset><legend>Shared links</legend>
      <dx:ASPxGridView ID="gvShare" runat="server" KeyFieldName="TOKENID" AutoGenerateColumns="false" OnCustomButtonCallback="gvShare_CustomButtonCallback" OnHtmlDataCellPrepared="gvShare_HtmlDataCellPrepared" OnCustomCallback="gvShare_CustomCallback">
        <Columns>
          <dx:GridViewDataTextColumn FieldName="FILENAME" Caption="Name" />
          <dx:GridViewDataTextColumn FieldName="TOOLTIP" Caption="Path" />
          <dx:GridViewDataTextColumn FieldName="USERNAME" Caption="Shared by" />
          <dx:GridViewDataDateColumn FieldName="EXPIREDT" Caption="Expires" />
        </Columns>
      </dx:ASPxGridView>
      <dx:ASPxButton ID="btnEdit" runat="server" Text="Edit" AutoPostBack="false" />
      <dx:ASPxButton ID="btnDelete" runat="server" Text="Delete" AutoPostBack="false" ClientSideEvents-Click="function(){DeleteShare();}" />
      <dx:ASPxButton ID="btnCopy" runat="server" Text="Copy link" AutoPostBack="false" ClientSideEvents-Click="function(){var t=document.getElementById('hdnShareLink'); if (t) { t.select(); document.execCommand('copy'); }}" />
      <asp:TextBox ID="hdnShareLink" runat="server" style="display:none" />
    </fieldset>
    <fieldset><legend>Open files</legend>
      <dx:ASPxLabel ID="lblLocation" runat="server" Text="Check-out location" /> <dx:ASPxTextBox ID="txtChkLocation" runat="server" /><br />
      <img id="img" runat="server" src="images/blank.png" alt="" />
      <dx:ASPxLabel ID="lblExample" runat="server" /> <dx:ASPxLabel ID="ASPxLabel1" runat="server" /><br />
      <dx:ASPxCheckBox ID="chkOpenFile" runat="server" Text="Open files after download" />
    </fieldset>
  </dx:PanelContent></dx:ASPxPanel>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnOk" runat="server" Text="OK" OnClick="btnOk_Click" />
  <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false" ClientSideEvents-Click="function(){OnCloseClick();}" />
  <asp:HiddenField ID="hdnIdleTime" runat="server" />
  <asp:HiddenField ID="hdnopentaskinnewpage" runat="server" />
  <asp:HiddenField ID="hdnshowdocviewer" runat="server" />
  <asp:HiddenField ID="hdnshowprofile" runat="server" />
  <dx:ASPxPopupControl ID="GeneralWindowChangePWd" runat="server" HeaderText="Change password" Width="500" Height="320"><dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
