<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.ExternalUsersList" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- An external user's page (ACTIONTYPE 1 new, 2 edit; USERID), opened in Users and groups' window: name, password,
     full name, e-mail, the user who overrides him and the folders shared with him with their rights (read, new file,
     new folder). The buttons post back __EVENTARGUMENT "SAVE", "GETUSERID" (change password), "ADD##<folder id>,<name>,
     <location>,<id path>" (a folder chosen in DocumentBrowser), "REMOVE" and the rights' "UPDATECELLVALUENEWFILE♠♠" /
     "UPDATECELLVALUENEWFOLDER♠♠<folder id>♠<checked>" (ExternalUsersList.Page_Load). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>External user</title><link rel="stylesheet" href="css/site.css" /><script type="text/javascript">function HideProcessWindow() { }
  // Change (btnChangePswd, "GETUSERID"): the external user's new password on Change_Password
  function OpenChangePswd(uid) { GeneralWindowChangePWd.SetContentUrl('Change_Password.aspx?REQUESTFROM=EXTERNAL&USERID=' + encodeURIComponent(uid)); GeneralWindowChangePWd.Show(); }
  function ClosePassword(r) { GeneralWindowChangePWd.Hide(); }
  // Add: a folder chosen in DocumentBrowser (it posts "AddDocs::<id>::<name>::<icon>" to this page) is added as "ADD##..."
  var euBrowser = null;
  function AddFolder() { euBrowser = window.open('DocumentBrowser.aspx?openmode=2', 'EUFolders', 'width=700,height=500'); }
  window.addEventListener('load', function () {
    var post = window.__doPostBack;
    window.__doPostBack = function (t, a) {
      var p = (a || '').split('::');
      if (p[0] == 'AddDocs') { if (!p[1] || p[1].indexOf('FD') != 0) { alert('Please choose a folder.'); return; } a = 'ADD##' + p[1] + ',' + p[2].replace(/,/g, '\u2660') + ',' + p[2].replace(/,/g, '\u2660') + ',DV\\' + p[1]; }
      post(t, a);
    };
  });
  function Confirm_Reset() { document.getElementById('confirm_value').value = confirm('Reset the user settings to the defaults?') ? 'Yes' : 'No'; }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <input type="hidden" id="confirm_value" name="confirm_value" />
  <asp:UpdatePanel ID="UpdateTab" runat="server" UpdateMode="Conditional" OnUnload="UpdateTab_Unload"><ContentTemplate>
    <dx:ASPxRoundPanel ID="ASPxRoundPanel1" runat="server" HeaderText="External user">
      <p><dx:ASPxLabel ID="lblUser" runat="server" Text="User name" /> <dx:ASPxTextBox ID="txtUser" runat="server" />
         <dx:ASPxCheckBox ID="chkActive" runat="server" Text="Active" Checked="true" /></p>
      <p><dx:ASPxLabel ID="lblPswd" runat="server" Text="Password" /> <dx:ASPxTextBox ID="txtPswd" runat="server" Password="true" OnPreRender="txtPassword_PreRender" />
         <asp:UpdatePanel ID="Uppwd" runat="server"><ContentTemplate>
           <dx:ASPxButton ID="btnChangePswd" runat="server" Text="Change" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','GETUSERID');}" />
         </ContentTemplate></asp:UpdatePanel></p>
      <p><dx:ASPxLabel ID="lblConPswd" runat="server" Text="Confirm password" /> <dx:ASPxTextBox ID="txtConPswd" runat="server" Password="true" OnPreRender="txtPassword_PreRender" /></p>
      <p><dx:ASPxLabel ID="lblFName" runat="server" Text="Full name" /> <dx:ASPxTextBox ID="txtFName" runat="server" /></p>
      <p><dx:ASPxLabel ID="lblEmail" runat="server" Text="E-mail" /> <dx:ASPxTextBox ID="txtEmail" runat="server" /></p>
      <p><dx:ASPxLabel ID="lblDesc" runat="server" Text="Description" /> <dx:ASPxTextBox ID="txtDesc" runat="server" /></p>
    </dx:ASPxRoundPanel>
    <asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
      <dx:ASPxRoundPanel ID="ASPxRoundPanel2" runat="server" HeaderText="Override">
        <dx:ASPxLabel ID="lblMsg" runat="server" Text="The user who acts for the external user (his documents' owner)." />
        <p><dx:ASPxLabel ID="lblOverUser" runat="server" Text="Override user" />
           <dx:ASPxComboBox ID="cmbOverride" runat="server" OnInit="cmbOverride_Init" OnDataBound="cmbOverride_DataBound" /></p>
      </dx:ASPxRoundPanel>
    </ContentTemplate></asp:UpdatePanel>
    <asp:UpdatePanel ID="UP_GvList" runat="server" UpdateMode="Conditional"><ContentTemplate>
      <dx:ASPxRoundPanel ID="ASPxRoundPanel3" runat="server" HeaderText="Shared folders">
        <dx:ASPxButton ID="btnAdd" runat="server" Text="Add" AutoPostBack="false" ClientSideEvents-Click="function(){AddFolder();}" />
        <dx:ASPxButton ID="btnRemove" runat="server" Text="Remove" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','REMOVE');}" />
        <dx:ASPxGridView ID="gvList" runat="server" KeyFieldName="FOLDERID" AutoGenerateColumns="false" OnPreRender="gvList_PreRender" OnHtmlRowCreated="gvList_HtmlRowCreated"><Columns>
          <dx:GridViewDataTextColumn FieldName="FOLDERNAME" Caption="Folder" />
          <dx:GridViewDataTextColumn FieldName="LOCATION" Caption="Location" />
          <dx:GridViewDataColumn FieldName="UREAD" Caption="Read"><DataItemTemplate><dx:ASPxCheckBox ID="chkRead" runat="server" Checked='<%# Convert.ToBoolean(Eval("UREAD")) %>' /></DataItemTemplate></dx:GridViewDataColumn>
          <dx:GridViewDataColumn FieldName="UNEWFILE" Caption="New file"><DataItemTemplate><dx:ASPxCheckBox ID="chkFile" runat="server" Checked='<%# Convert.ToBoolean(Eval("UNEWFILE")) %>' onclick='<%# "__doPostBack(\"\", \"UPDATECELLVALUENEWFILE\u2660\u2660" + Eval("FOLDERID") + "\u2660\" + this.checked)" %>' /></DataItemTemplate></dx:GridViewDataColumn>
          <dx:GridViewDataColumn FieldName="UNEWFOLDER" Caption="New folder"><DataItemTemplate><dx:ASPxCheckBox ID="chkFolder" runat="server" Checked='<%# Convert.ToBoolean(Eval("UNEWFOLDER")) %>' onclick='<%# "__doPostBack(\"\", \"UPDATECELLVALUENEWFOLDER\u2660\u2660" + Eval("FOLDERID") + "\u2660\" + this.checked)" %>' /></DataItemTemplate></dx:GridViewDataColumn>
        </Columns></dx:ASPxGridView>
      </dx:ASPxRoundPanel>
    </ContentTemplate></asp:UpdatePanel>
    <p><dx:ASPxButton ID="btnReset" runat="server" Text="Reset settings" OnClick="btnReset_Click" ClientSideEvents-Click="function(){Confirm_Reset();}" />
       <dx:ASPxButton ID="btnSave" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','SAVE');}" />
       <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){parent._GeneralWindow.Hide();}" /></p>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server" HeaderText="Browse"><dx:PopupControlContentControl ID="PopupControlContentControl4" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="GeneralWindowChangePWd" runat="server" HeaderText="Change password" Width="500" Height="320"><dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
