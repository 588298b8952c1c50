<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.ImportFileEx" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Src="~/Controls/ModalUpdateProgress.ascx" TagName="ModalUpdateProgress" TagPrefix="uc" %>
<%-- ImportFileEx (FDID=<folder>; DRAGFILE=T: the files the explorer's drag-and-drop kept): the controls its code-behind
     declares, in their plainest working markup, with the events it handles. Chosen files go to the drag-and-drop handler
     (FileUpload.ashx), whose answer the page attaches ("AttachFiles##name|path|id♠..."); a file row's selection posts
     "SelectFile"; Import posts "ValidateProfileProperties". Files whose names the folder holds are not imported: they
     are the duplicates the unprocessed list (unprocessedlist.aspx) offers. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Import</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
function HideProcessWindow() { }
function OnCloseClick(duplicates) {
  if (duplicates == 'true') window.location = 'unprocessedlist.aspx?DEST=' + encodeURIComponent(new URLSearchParams(location.search).get('FDID')) + '&OPERATION=UPLOAD';
  else if (parent.RefreshGrid) parent.RefreshGrid();   // the explorer hides the window and lists the folder again
  else if (parent.GeneralWindow) parent.GeneralWindow.Hide();
}
function AttachChosenFiles(input) {
  var data = new FormData();
  for (var i = 0; i < input.files.length; i++) data.append('file' + i, input.files[i]);
  fetch('FileUpload.ashx', { method: 'POST', body: data, credentials: 'same-origin' }).then(function (r) { return r.text(); })
    .then(function (answer) { __doPostBack('', 'AttachFiles##' + answer); });
}
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <asp:HiddenField ID="TxtFilesAttached" runat="server" />
  <dx:ASPxUploadControl ID="ASPxUploadControl1" runat="server" OnFileUploadComplete="UploadControl_FileUploadComplete" multiple="multiple" onchange="AttachChosenFiles(this);" />
  <dx:ASPxLabel ID="lblMaxFileSize" runat="server" Text="Largest file: {0} MB" />
  <asp:UpdatePanel ID="UPProperties" runat="server" UpdateMode="Conditional"><ContentTemplate>
  <table><tr id="trFilingMode" runat="server"><td><dx:ASPxLabel ID="ASPxLabel4" runat="server" Text="Filing" /></td><td><dx:ASPxRadioButtonList ID="RdgFilingMode" runat="server" onclick="__doPostBack('', this.querySelector('input:checked').value == '1' ? 'AUTOPROFILE' : 'MANUALPROFILE');"><Items><dx:ListEditItem Text="Manual" Value="0" /><dx:ListEditItem Text="Automatic (by profile)" Value="1" /></Items></dx:ASPxRadioButtonList></td></tr></table>
  <dx:ASPxLabel ID="lblProfile" runat="server" Text="Profile" />
  <dx:ASPxComboBox ID="DDLProfiles" runat="server" AutoPostBack="true" OnSelectedIndexChanged="DDLProfiles_SelectedIndexChanged" /><br />
  <asp:HiddenField ID="ExternalProfile" runat="server" Value="False" />
  <dx:ASPxHiddenField ID="hfPropDS" runat="server" />
  <dx:ASPxRoundPanel ID="RndpnlGrid" runat="server" />
        <asp:GridView ID="GrdProfileProps" runat="server" AutoGenerateColumns="false" ShowHeader="false" OnRowDataBound="GrdProfileProps_RowDataBound" OnRowUpdating="GrdProfileProps_RowUpdating">
          <Columns>
            <asp:BoundField DataField="PROPERTYNAME" />
            <asp:TemplateField><ItemTemplate>
              <dx:ASPxComboBox ID="TxtPropValue" runat="server" Visible="false" DropDownStyle="DropDown" />
              <dx:ASPxDateEdit ID="DtPropValue" runat="server" Visible="false" />
              <dx:ASPxComboBox ID="CmbPropValue" runat="server" Visible="false" />
              <dx:ASPxTextBox ID="txtMask_PropVal" runat="server" Visible="false" />
              <dx:ASPxSpinEdit ID="SpnPropValue" runat="server" Visible="false" />
            </ItemTemplate></asp:TemplateField>
            <asp:TemplateField><ItemTemplate>
              <asp:ImageButton ID="BtnAddProfileProperty" runat="server" ImageUrl="~/images/blank.png" AlternateText="+" ToolTip="Add a value" OnClick="BtnAddProfileProperty_Click" />
              <asp:ImageButton ID="BtnRemoveProfileProperty" runat="server" ImageUrl="~/images/blank.png" AlternateText="-" ToolTip="Remove this value" Visible="false" OnClick="BtnRemoveProfileProperty_Click" />
              <asp:ImageButton ID="btnUniqueVal" runat="server" ImageUrl="~/images/blank.png" AlternateText="unique" ToolTip="Unique value" />
              <asp:ImageButton ID="BtnRequiredProfileProperty" runat="server" ImageUrl="~/images/blank.png" AlternateText="required" ToolTip="Required" />
            <a href="#" onclick="window.open('AddStaticValue.aspx?PRID=<%# "v_" + Eval("KEY") + "_" + Eval("PROPERTYID") %>', 'AddStaticValue', 'width=420,height=200'); return false;">add value</a>
            </ItemTemplate></asp:TemplateField>
          </Columns>
        </asp:GridView>
  <dx:ASPxLabel ID="lblFileName" runat="server" Text="Name" />
  <dx:ASPxTextBox ID="TxtFileName" runat="server" /><br />
  <dx:ASPxLabel ID="lblDescription" runat="server" Text="Description" />
  <dx:ASPxTextBox ID="TxtDescription" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Notes" />
  <dx:ASPxTextBox ID="txtNotes" runat="server" /><br />
  <dx:ASPxLabel ID="lblSection" runat="server" Text="Section" />
  <dx:ASPxComboBox ID="DDLSection" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Flag" />
  <dx:ASPxComboBox ID="cmbFlag" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Workflow" />
  <dx:ASPxComboBox ID="DDLWF" runat="server" /><br />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnApplytoAll" runat="server" Text="Apply to all" OnClick="BtnApplyToAll_Click" />
  <dx:ASPxButton ID="BtnImport" runat="server" Text="Import" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','ValidateProfileProperties');}" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){OnCloseClick('false');}" />
  <%-- the file list stands outside its update panel: a row's Remove posts the whole page back, as its other post-backs do
       (a partial update would leave the panel's editors without their client set-up, the profile list showing a profile) --%>
  <asp:UpdatePanel ID="UPFiles" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxGridView ID="GrdAttachments" runat="server" KeyFieldName="FILEQUEUEID" AutoGenerateColumns="false" OnHtmlRowCreated="GrdAttachments_HtmlRowCreated">
    <ClientSideEvents FocusedRowChanged="function(){__doPostBack('','SelectFile');}" />
    <SettingsBehavior AllowSelectSingleRowOnly="true" />
    <Columns>
      <dx:GridViewDataTextColumn FieldName="FILENAME" Caption="File" />
      <dx:GridViewDataTextColumn FieldName="FILEQUEUEID" Caption=" "><DataItemTemplate>
        <asp:ImageButton ID="BtnRemove" runat="server" ImageUrl="~/images/blank.png" AlternateText="Remove" ToolTip="Remove" OnClick="BtnRemove_Click" CommandName='<%# Eval("FILEQUEUEID") %>' />
      </DataItemTemplate></dx:GridViewDataTextColumn>
    </Columns>
  </dx:ASPxGridView>
  <uc:ModalUpdateProgress ID="ModalUpdateProgress1" runat="server" />
  <dx:ASPxPopupControl ID="WinMessage" runat="server">
    <dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server"></dx:PopupControlContentControl></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="ASPxPopupControl1" runat="server">
    <dx:PopupControlContentControl ID="PopupControlContentControl1" runat="server"><dx:ASPxLabel ID="lblUploadedFiles" runat="server" /> <dx:ASPxLabel ID="lblUploadedFileLength" runat="server" /> <dx:ASPxProgressBar ID="ASPxProgressBar2" runat="server" /> <dx:ASPxLabel ID="lblEstimatedTime" runat="server" /> <dx:ASPxLabel ID="lblSpeed" runat="server" /></dx:PopupControlContentControl></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="PopupAddStaticValue" runat="server">
    <dx:PopupControlContentControl ID="PopupControlContentControl19" runat="server"></dx:PopupControlContentControl></dx:ASPxPopupControl>
</form>
</body>
</html>
