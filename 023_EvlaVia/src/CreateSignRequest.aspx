<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.CreateSignRequest" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Src="~/Controls/UCAttachment.ascx" TagPrefix="uc" TagName="Attachment" %>
<%-- A signature request of the PDF files LOC (CreateSignRequest.aspx?LOC=<file ids>&MODE=N): password, expiry,
     recipients in order (a new recipient is posted to the grid GRDRecep as "INSERTROW|RecptName=..&RecptEmail=.."),
     message and the users notified. Send posts back "SEND"; "LoadTemplate#<id>", "SAVEASTEMPLATE|<name>|<security>" (frmSignNameTemplate),
     "DELETETEMPLATE<id>", "AddUser::ids::names::notify::control", "RemoveItem##control##value", "ADDMORE##ids" are
     the page's other post-backs. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Signature request</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function ShowAlertError(text) { alert(text); }
  // Add: a recipient (name, e-mail) posted to the grid as a new row (GRDRecep_RowValidating/RowInserting check and add it)
  function AddRecipient() {
    var n = prompt('Recipient\'s name:'); if (!n) return;
    var m = prompt('Recipient\'s e-mail address:'); if (!m) return;
    __doPostBack('GRDRecep', 'INSERTROW|RecptName=' + encodeURIComponent(n) + '&RecptEmail=' + encodeURIComponent(m));
  }
  function CloseRequestWindow() { if (parent && parent !== window && parent.CloseSignRequestWindow) parent.CloseSignRequestWindow(); }
  // Files: the request's file list is shown, with Add more, and stays so across the page's post-backs (hdnfldAddMore's Addmore)
  function ShowFiles() {
    var h = document.getElementById('hdnfldAddMore'), v = JSON.parse(h.value || '{}'); v.Addmore = 'true'; h.value = JSON.stringify(v);
    document.getElementById('tdLeft').style.width = '63%'; document.getElementById('tdRight').style.width = '37%';
    GrdAttachments.SetVisible(true); btnAddMore.SetVisible(true);
  }
  // Add more: the PDF files picked in the document browser (its Select hands them to AddDocs) join the request ("ADDMORE##ids")
  function AddMoreDocs() { window.open('DocumentBrowser.aspx?openmode=3&filter=2', 'DocBrowser', 'width=700,height=560'); }
  function AddDocs(ids) { if (ids) __doPostBack('', 'ADDMORE##' + ids); }
  function UpdateFileCount(text) { var update = function () { btnFileCount.SetText(text); }; if (document.readyState == 'loading') document.addEventListener('DOMContentLoaded', update); else update(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxHiddenField ID="hdnfldAddMore" runat="server" />
  <table><tr>
    <td id="tdLeft" runat="server">
      <asp:UpdatePanel ID="UPRecep" runat="server" UpdateMode="Conditional"><ContentTemplate>
      <table>
        <tr id="tr1" runat="server"><td>Files</td><td><dx:ASPxButton ID="btnFileCount" runat="server" AutoPostBack="false" ClientSideEvents-Click="function(){ShowFiles();}" /></td></tr>
        <tr id="tr2" runat="server"><td><dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Template" /></td>
          <td><dx:ASPxComboBox ID="cmbtemplates" runat="server" ClientSideEvents-SelectedIndexChanged="function(s){__doPostBack('','LoadTemplate#'+s.value);}" />
              <dx:ASPxButton ID="btnDelTemplate" runat="server" Text="Delete template" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','DELETETEMPLATE'+document.getElementById('cmbtemplates').value);}" /></td></tr>
        <tr id="tr4" runat="server"><td colspan="2"><dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Options" /></td></tr>
        <tr id="tr5" runat="server"><td colspan="2">
          <dx:ASPxCheckBox ID="chkPswd" runat="server" Text="Require password" /> <dx:ASPxTextBox ID="txtPassword" runat="server" Password="true" OnPreRender="txtPassword_PreRender" /><br />
          <dx:ASPxCheckBox ID="chkExpiry" runat="server" Text="Expires on" /> <dx:ASPxDateEdit ID="DTExpiry" runat="server" /></td></tr>
        <tr id="tr6" runat="server"><td><dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Recipients" /></td>
          <td><dx:ASPxButton ID="btnadd" runat="server" Text="Add" AutoPostBack="false" ClientSideEvents-Click="function(){AddRecipient();}" />
              <dx:ASPxButton ID="btndelete" runat="server" Text="Delete" AutoPostBack="false" ClientSideEvents-Click="function(){var i=GRDRecep.GetFocusedRowIndex();if(i>=0)GRDRecep.PerformCallback('DELETEROW|'+i);}" />
              <dx:ASPxButton ID="btnup" runat="server" Text="Up" AutoPostBack="false" ClientSideEvents-Click="function(){var i=GRDRecep.GetFocusedRowIndex();if(i>0)GRDRecep.PerformCallback('UPROW#'+i);}" />
              <dx:ASPxButton ID="btndown" runat="server" Text="Down" AutoPostBack="false" ClientSideEvents-Click="function(){var i=GRDRecep.GetFocusedRowIndex();if(i>=0&&i<GRDRecep.GetVisibleRowsOnPage()-1)GRDRecep.PerformCallback('DOWNROW#'+i);}" />
              <dx:ASPxGridView ID="GRDRecep" runat="server" KeyFieldName="RecptID" OnRowInserting="GRDRecep_RowInserting"
                OnRowValidating="GRDRecep_RowValidating" OnRowUpdating="GRDRecep_OnRowUpdating" OnRowDeleting="GRDRecep_RowDeleting"
                OnCellEditorInitialize="GRDRecep_CellEditorInitialize" OnCustomCallback="GRDRecep_CustomCallback" OnDataBinding="GRDRecep_DataBinding">
                <Columns>
                  <dx:GridViewDataTextColumn FieldName="RecptOrder" Caption="Order" />
                  <dx:GridViewDataComboBoxColumn FieldName="RecptName" Caption="Name" />
                  <dx:GridViewDataTextColumn FieldName="RecptEmail" Caption="E-mail" />
                  <dx:GridViewDataTextColumn FieldName="RecptID" Visible="false" />
                </Columns>
                <SettingsBehavior AllowSelectSingleRowOnly="true" />
              </dx:ASPxGridView></td></tr>
        <tr><td><dx:ASPxLabel ID="ASPxLabel4" runat="server" Text="Message" /></td><td><dx:ASPxMemo ID="memoMessage" runat="server" /></td></tr>
        <tr id="tr3" runat="server"><td colspan="2"><dx:ASPxLabel ID="ASPxLabel10" runat="server" Text="Notify" /></td></tr>
        <tr id="tr9" runat="server"><td colspan="2"><div id="Div8" runat="server"><dx:ASPxLabel ID="ASPxLabel8" runat="server" Text="Users notified" />
          <asp:UpdatePanel ID="upNotifyUser" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:Attachment ID="AttachNotifyUser" runat="server" /></ContentTemplate></asp:UpdatePanel></div></td></tr>
      </table>
      </ContentTemplate></asp:UpdatePanel>
    </td>
    <td id="tdRight" runat="server">
      <table>
        <tr id="tr7" runat="server"><td><dx:ASPxButton ID="btnAddMore" runat="server" Text="Add more" AutoPostBack="false" ClientSideEvents-Click="function(){AddMoreDocs();}" /></td></tr>
        <tr id="tr8" runat="server"><td>
          <asp:UpdatePanel ID="UPFiles" runat="server" UpdateMode="Conditional"><ContentTemplate>
            <dx:ASPxGridView ID="GrdAttachments" runat="server" KeyFieldName="FILEQUEUEID" OnDataBinding="GrdMain_DataBinding">
              <Columns>
                <dx:GridViewDataTextColumn FieldName="ICON" Caption=" " /><dx:GridViewDataTextColumn FieldName="FILENAME" Caption="File" />
                <dx:GridViewDataTextColumn FieldName="FILEQUEUEID" Caption=" "><DataItemTemplate>
                  <asp:ImageButton ID="BtnRemove" runat="server" ImageUrl="images/delete.png" AlternateText="Remove" ToolTip="Remove" CommandName='<%# Eval("FILEQUEUEID") %>' OnClick="BtnRemove_Click" />
                </DataItemTemplate></dx:GridViewDataTextColumn>
              </Columns>
            </dx:ASPxGridView>
          </ContentTemplate></asp:UpdatePanel></td></tr>
      </table>
    </td>
  </tr></table>
  <dx:ASPxButton ID="btnSaveAsTemplate" runat="server" Text="Save as template" AutoPostBack="false" ClientSideEvents-Click="function(){WinDocBrowser.SetHeaderText('Save as template');WinDocBrowser.SetContentUrl('frmSignNameTemplate.aspx');WinDocBrowser.Show();}" />
  <dx:ASPxButton ID="btnSend" runat="server" Text="Send" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','SEND');}" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){CloseRequestWindow();}" />
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
