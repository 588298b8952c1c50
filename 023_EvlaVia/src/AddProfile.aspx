<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.AddProfile" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- AddProfile (ID=-1: a new profile; else the profile's PROFILEID): the controls its code-behind declares, in their
     plainest working markup. The indexes available (a row clicked selects it) are moved to the profile's list by Add
     ("BTNADD_CLICK") and back by Remove ("BTNREMOVE_CLICK"); each assigned index has its required box and default
     value (the editor of its data type) and, for a saved profile, the index it depends on. New index opens
     AddProperties.aspx?ID=-1, whose save lists the new index here ("REFILL,<name>"). Save posts "SAVE_PROFILE". --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Profile</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
function HideProcessWindow() { }
function disp_Error_msg(text) { alert(text); }
function Win_Close_Refresh() {
  var page = window.opener || (window.parent != window ? window.parent : null);
  if (page && page.__doPostBack) page.__doPostBack('', 'REFRESH');
  if (window.opener) window.close();
}
function IndexSaved(name) { __doPostBack('', 'REFILL,' + name); }
function Post(command) { __doPostBack('', command); }
function EditIndex() {
  var row = document.querySelector('#GVAvailIndex tr.dxgvFocusedRow');
  if (row) window.open('AddProperties.aspx?ID=' + row.getAttribute('data-key'), 'AddProperties');
}
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPProperties" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxHiddenField ID="hfProfileID" runat="server" />
    <dx:ASPxLabel ID="lblprofname" runat="server" Text="Name" /> <dx:ASPxTextBox ID="txtprofname" runat="server" /><br />
    <dx:ASPxLabel ID="lblDesc" runat="server" Text="Description" /> <dx:ASPxTextBox ID="txtDesc" runat="server" /><br />
    <fieldset><legend><dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Available indexes" /></legend>
      <dx:ASPxButton ID="btnEditIndex" runat="server" Text="Edit index" AutoPostBack="false" ClientSideEvents-Click="function(){EditIndex();}" />
      <dx:ASPxButton ID="btnNewIndex" runat="server" Text="New index" AutoPostBack="false" ClientSideEvents-Click="function(){window.open('AddProperties.aspx?ID=-1', 'AddProperties');}" />
      <dx:ASPxGridView ID="GVAvailIndex" runat="server" KeyFieldName="PROPERTYID" AutoGenerateColumns="false">
        <Columns>
          <dx:GridViewDataTextColumn FieldName="PROPERTYNAME" Caption="Name" />
          <dx:GridViewDataTextColumn FieldName="PROPERTYDESC" Caption="Description" />
          <dx:GridViewDataTextColumn FieldName="DATATYPE" Caption="Type" />
        </Columns>
      </dx:ASPxGridView>
    </fieldset>
    <dx:ASPxButton ID="btnAdd" runat="server" Text="Add &gt;" AutoPostBack="false" ClientSideEvents-Click="function(){Post('BTNADD_CLICK');}" />
    <dx:ASPxButton ID="btnRemove" runat="server" Text="&lt; Remove" AutoPostBack="false" ClientSideEvents-Click="function(){Post('BTNREMOVE_CLICK');}" />
    <fieldset><legend><dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Indexes of the profile" /></legend>
      <dx:ASPxGridView ID="GVAssignIndex" runat="server" KeyFieldName="PROPERTYID" AutoGenerateColumns="false" OnHtmlRowCreated="GVAssignIndex_HtmlRowCreated">
        <Columns>
          <dx:GridViewDataTextColumn FieldName="PROPERTYNAME" Caption="Name" />
          <dx:GridViewDataTextColumn FieldName="DATATYPE" Caption="Type" />
          <dx:GridViewDataColumn FieldName="REQUIREDFIELD" Caption="Required"><DataItemTemplate>
            <dx:ASPxCheckBox ID="chkrqd" runat="server" Checked='<%# Eval("REQUIREDFIELD") is bool && (bool)Eval("REQUIREDFIELD") %>' />
          </DataItemTemplate></dx:GridViewDataColumn>
          <dx:GridViewDataColumn FieldName="DEFAULTVALUE" Caption="Default value"><DataItemTemplate>
            <dx:ASPxTextBox ID="txtVal" runat="server" Visible="false" />
            <dx:ASPxDateEdit ID="dtval" runat="server" Visible="false" />
            <dx:ASPxSpinEdit ID="spnval" runat="server" Visible="false" />
            <dx:ASPxComboBox ID="cmbval" runat="server" Visible="false" />
            <dx:ASPxComboBox ID="cmbvalusergroup" runat="server" Visible="false" />
          </DataItemTemplate></dx:GridViewDataColumn>
          <dx:GridViewDataColumn FieldName="DEPENDSON" Caption="Depends on"><DataItemTemplate>
            <dx:ASPxComboBox ID="cmbdependson" runat="server" Visible="false" />
          </DataItemTemplate></dx:GridViewDataColumn>
        </Columns>
      </dx:ASPxGridView>
    </fieldset>
    <dx:ASPxButton ID="btnUp" runat="server" Text="Up" OnClick="btnUp_Click" />
    <dx:ASPxButton ID="btnDown" runat="server" Text="Down" OnClick="btnDown_Click" />
    <dx:ASPxButton ID="btnFilenametemplate" runat="server" Text="File name template" AutoPostBack="false" ClientSideEvents-Click="function(){window.open('PropFlnmMapping.aspx?ID=' + new URLSearchParams(location.search).get('ID'), 'PropFlnmMapping');}" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnSave" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(){Post('SAVE_PROFILE,ADDfalse');}" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){window.close();}" />
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
