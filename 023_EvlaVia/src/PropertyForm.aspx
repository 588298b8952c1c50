<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.PropertyForm" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- PropertyForm (FID=<file or folder>): the controls its code-behind declares, in their plainest working markup, with the
     events it handles. Each tab loads by a post-back of its name (General, Profiles, Indexes, Security, Audit, Columns,
     Alerts, Sections: the links above the tabs); the profile list posts "Fill_ProfileProperty##<profile>", the radio
     choices "<Profile|Security|Audit>SelectionChanged##<n>", OK and Apply "PerformSave##<profile>##<content>##<close>##<version>".
     The index grid holds in column 1 the editor of each index's type and in column 2 its buttons (ClsProfile's grid rows). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Properties</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">function HideProcessWindow() { } function showMessage(m) { alert(m); } function ClosePropertyPage() { if (parent.GeneralWindow) parent.GeneralWindow.Hide(); }
// OK and Apply: the profile picked in the Profiles tab (its PROFILEID; 0 when the tab was not opened)
function PickedProfile() { var r = document.querySelector('#gvProfile input[name=gvProfileDefault]:checked'); return r ? r.value : '0'; }
// Audit's "Audit All" and Alerts' "Check All" tick or clear every event of their tab (Inherit stays as it is).
document.addEventListener('change', function (x) {
  var part = { chkAuditAll_I: 'chkAudit_', chkAlert_CheckAll_I: 'chkAlert_' }[x.target.id];
  if (part) document.querySelectorAll('input[id^="' + part + '"]').forEach(function (c) { if (!/_Inherit_I$/.test(c.id)) c.checked = x.target.checked; });
});</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <dx:ASPxLoadingPanel ID="lpProperty" runat="server" ClientInstanceName="_lpProperty" />
  <dx:ASPxGlobalEvents ID="ASPxGlobalEvents1" runat="server" />
  <p><a href="javascript:__doPostBack('','General')">General</a> <a href="javascript:__doPostBack('','Profiles')">Profiles</a> <a href="javascript:__doPostBack('','Indexes')">Indexes</a> <a href="javascript:__doPostBack('','Security')">Security</a> <a href="javascript:__doPostBack('','Audit')">Audit</a> <a href="javascript:__doPostBack('','Columns')">Columns</a> <a href="javascript:__doPostBack('','Alerts')">Alerts</a> <a href="javascript:__doPostBack('','Sections')">Sections</a></p>
  <dx:ASPxPageControl ID="pageControlProperty" runat="server" OnActiveTabChanged="pageControlProperty_ActiveTabChanged"><TabPages><dx:TabPage Name="General" Text="General" /><dx:TabPage Name="Profiles" Text="Profiles" /><dx:TabPage Name="Indexes" Text="Indexes" /><dx:TabPage Name="Security" Text="Security" /><dx:TabPage Name="Audit" Text="Audit" /><dx:TabPage Name="Columns" Text="Columns" /><dx:TabPage Name="Alerts" Text="Alerts" /><dx:TabPage Name="Sections" Text="Sections" /></TabPages></dx:ASPxPageControl>
  <asp:UpdatePanel ID="UpdateTab" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
  <fieldset id="tabGeneral"><legend>General</legend>
    <dx:ASPxLabel ID="lblName" runat="server" Text="Name" />
    <dx:ASPxTextBox ID="txtName" runat="server" /><br />
    <dx:ASPxImage ID="imgIcon" runat="server" /><br />
    <asp:LinkButton ID="lnkChangeIcon" runat="server" Text="Change icon" />
    <dx:ASPxLabel ID="lblDesc" runat="server" Text="Desc" />
    <dx:ASPxTextBox ID="txtDesc" runat="server" /><br />
    <dx:ASPxLabel ID="lblType" runat="server" Text="Type" />
    <dx:ASPxLabel ID="lblFileFolder" runat="server" Text=":" />
    <dx:ASPxLabel ID="txtType" runat="server" />
    <asp:LinkButton ID="lnkDetails" runat="server" Text="Details" OnClientClick="window.open('FilesCountByFolder.aspx?ID=' + encodeURIComponent(new URLSearchParams(location.search).get('FID')), 'FilesCount'); return false;" />
    <dx:ASPxLabel ID="lblLocation" runat="server" Text="Location" />
    <dx:ASPxTextBox ID="txtLocation" runat="server" /><br />
    <dx:ASPxLabel ID="lblSize" runat="server" Text="Size" />
    <dx:ASPxLabel ID="lblSizeFileFolder" runat="server" Text=":" />
    <dx:ASPxLabel ID="txtSize" runat="server" />
    <dx:ASPxLabel ID="lblCreated" runat="server" Text="Created" />
    <dx:ASPxLabel ID="lblCreatedFileFolder" runat="server" Text=":" />
    <dx:ASPxLabel ID="txtCreated" runat="server" />
    <dx:ASPxLabel ID="lblModified" runat="server" Text="Modified" />
    <dx:ASPxLabel ID="lblModifiedFileFolder" runat="server" Text=":" />
    <dx:ASPxLabel ID="txtModified" runat="server" />
    <dx:ASPxLabel ID="lblAccessed" runat="server" Text="Accessed" />
    <dx:ASPxLabel ID="lblAccessedFileFolder" runat="server" Text=":" />
    <dx:ASPxLabel ID="txtAccessed" runat="server" />
    <dx:ASPxRoundPanel ID="ASPxRoundPanel2" runat="server" HeaderText="Document ID"><dx:ASPxTextBox ID="txtToken" runat="server" /> <dx:ASPxButton ID="btnEdit" runat="server" Text="Edit" AutoPostBack="false" ClientSideEvents-Click="function(){window.open('dvDocIDEdit.aspx?ffID=' + encodeURIComponent(new URLSearchParams(location.search).get('FID')) + '&amp;tokens=' + encodeURIComponent(document.getElementById('txtToken').value), 'DocIdEdit');}" /> <dx:ASPxButton ID="btnDelete" runat="server" Text="Delete" AutoPostBack="false" ClientSideEvents-Click="function(){popUpDeleteToken.Show();}" /></dx:ASPxRoundPanel>
    <dx:ASPxRoundPanel ID="ASPxRoundPanel1" runat="server" />
    <dx:ASPxLabel ID="lblIcon0" runat="server" Text="Folder icon" />
    <dx:ASPxLabel ID="ASPxLabel2" runat="server" />
    <dx:ASPxComboBox ID="cmbTemplate" runat="server" /><br />
    <dx:ASPxLabel ID="ASPxLabel3" runat="server" />
    <dx:ASPxImage ID="imgIconFolder" runat="server" /><br />
    <asp:LinkButton ID="LinkButton1" runat="server" Text="Change icon" />
    <dx:ASPxCheckBox ID="chkDisplayProf" runat="server" Text="Display profile" /><br />
    <table><tr id="trCheckout" runat="server"><td><dx:ASPxLabel ID="lblCheckOutBy" runat="server" Text="Check Out By" /></td><td><dx:ASPxLabel ID="lblCheckOutByFileFolder" runat="server" Text=":" /></td><td><dx:ASPxLabel ID="txtCheckout" runat="server" /></td></tr></table>
    <table><tr id="trFolderTemplate" runat="server"><td><dx:ASPxLabel ID="lblFolderTemplate" runat="server" Text="Folder Template" /></td><td><dx:ASPxLabel ID="lblFolderTemplateFileFolder" runat="server" Text=":" /></td><td><dx:ASPxLabel ID="txtFoldeTemplate" runat="server" /></td></tr></table>
    <table><tr id="trVersion" runat="server"><td><dx:ASPxLabel ID="lblVersionNotes" runat="server" Text="Version Notes" /></td><td><dx:ASPxTextBox ID="txtVersionNote" runat="server" /></td></tr></table>
    <table><tr id="trOCR" runat="server"><td><dx:ASPxLabel ID="lblOCRStatus" runat="server" Text="OCR status" /></td><td><dx:ASPxLabel ID="lblOCRStatusFileFolder" runat="server" Text=":" /></td><td><dx:ASPxLabel ID="txtOCRStatus" runat="server" /></td><td><dx:ASPxLabel ID="lblReOCR" runat="server" Text="OCR again" /></td><td><dx:ASPxCheckBox ID="chkboxReOCR" runat="server" Text=" " /></td></tr></table>
    <dx:ASPxLabel ID="lblDigitalSign" runat="server" Text="Digital Sign" />
    <dx:ASPxLabel ID="lblDigitalSignStatus" runat="server" Text="Digital Sign Status" />
    <dx:ASPxLabel ID="lblSection" runat="server" Text="Section" />
    <dx:ASPxComboBox ID="lkupSection" runat="server" /><br />
  </fieldset>
  <fieldset id="tabProfiles"><legend>Profiles</legend>
    <dx:ASPxRadioButton ID="rdProfile0" runat="server" Text="Inherit from parent" GroupName="rdProfile" onclick="__doPostBack('','ProfileSelectionChanged##0');" /><br />
    <dx:ASPxRadioButton ID="rdProfile1" runat="server" Text="Custom" GroupName="rdProfile" onclick="__doPostBack('','ProfileSelectionChanged##1');" /><br />
    <dx:ASPxRadioButton ID="rdProfile2" runat="server" Text="From template" GroupName="rdProfile" onclick="__doPostBack('','ProfileSelectionChanged##2');" /><br />
    <dx:ASPxComboBox ID="cbProfileTemplate" runat="server" /><br />
    <%-- the profiles, the folder's documents' own one (DEFAULTPROFILE) picked; OK and Apply post the one picked --%>
    <dx:ASPxGridView ID="gvProfile" runat="server" KeyFieldName="PROFILEID" AutoGenerateColumns="false">
      <Columns>
        <dx:GridViewDataColumn FieldName="DEFAULTPROFILE" Caption="Default"><DataItemTemplate><input type="radio" name="gvProfileDefault" onclick="event.stopPropagation();" value='<%# Eval("PROFILEID") %>' <%# Convert.ToBoolean(Eval("DEFAULTPROFILE")) ? "checked=\"checked\"" : "" %> /></DataItemTemplate></dx:GridViewDataColumn>
        <dx:GridViewDataTextColumn FieldName="PROFILENAME" Caption="Profile" />
        <dx:GridViewDataTextColumn FieldName="PROFILEDESC" Caption="Description" />
      </Columns>
    </dx:ASPxGridView><br />
  </fieldset>
  <fieldset id="tabIndexes"><legend>Indexes</legend>
    <dx:ASPxCheckBox ID="chkProfile" runat="server" Text="Profile" /><br />
    <dx:ASPxLabel ID="lblProfileName" runat="server" Text="Profile Name" />
    <dx:ASPxComboBox ID="cmbProfile" runat="server" onchange="__doPostBack('','Fill_ProfileProperty##' + this.value);" /><br />
    <asp:HiddenField ID="ExternalProfile" runat="server" Value="False" />
    <dx:ASPxHiddenField ID="hfPropDS" runat="server" />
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
    <dx:ASPxCheckBox ID="chkIndex" runat="server" Text="Index" /><br />
    <dx:ASPxRadioButtonList ID="rgdIndex" runat="server" /><br />
  </fieldset>
  <fieldset id="tabSecurity"><legend>Security</legend>
    <dx:ASPxRadioButton ID="rdSecurity0" runat="server" Text="Inherit from parent" GroupName="rdSecurity" onclick="__doPostBack('','SecuritySelectionChanged##0');" /><br />
    <dx:ASPxRadioButton ID="rdSecurity1" runat="server" Text="Custom" GroupName="rdSecurity" onclick="__doPostBack('','SecuritySelectionChanged##1');" /><br />
    <dx:ASPxRadioButton ID="rdSecurity2" runat="server" Text="From template" GroupName="rdSecurity" onclick="__doPostBack('','SecuritySelectionChanged##2');" /><br />
    <dx:ASPxComboBox ID="cbSecurityTemplate" runat="server" /><br />
    <dx:ASPxGridView ID="gvSecurity" runat="server" ClientInstanceName="gvSecurity" KeyFieldName="GUID" OnDataBinding="gvSecurity_DataBinding" /><br />
    <dx:ASPxCheckBox ID="chkSecurity" runat="server" Text="Security" /><br />
    <dx:ASPxButton ID="btnRemoveSecurity" runat="server" Text="Remove Security" AutoPostBack="false" ClientSideEvents-Click="function(){var id = gvSecurity.GetRowKey(gvSecurity.GetFocusedRowIndex()); if (id) __doPostBack('', 'remove_securityright##' + id);}" />
    <dx:ASPxButton ID="btnEditSecurity" runat="server" Text="Edit Security" AutoPostBack="false" ClientSideEvents-Click="function(){var id = gvSecurity.GetRowKey(gvSecurity.GetFocusedRowIndex()); if (id) window.open('AddSecurity.aspx?MODE=E&amp;GUID=' + encodeURIComponent(id) + '&amp;FFID=' + new URLSearchParams(location.search).get('FID'), 'AddSecurity');}" />
    <dx:ASPxButton ID="btnAddSecurity" runat="server" Text="Add Security" AutoPostBack="false" ClientSideEvents-Click="function(){window.open('AddSecurity.aspx?MODE=N&amp;FFID=' + new URLSearchParams(location.search).get('FID'), 'AddSecurity');}" />
    <dx:ASPxLabel ID="lblOwnerName" runat="server" Text="Owner Name" />
    <asp:HiddenField ID="hdnOwnerId" runat="server" />
    <dx:ASPxLabel ID="lblOwner" runat="server" Text="Owner" />
    <dx:ASPxHyperLink ID="hlOwnerChange" runat="server" />
    <dx:ASPxLabel ID="lblOwnershipOverride" runat="server" Text="Ownership Override" />
    <asp:HiddenField ID="hdnOwnerShipId" runat="server" />
    <dx:ASPxLabel ID="lblOwnership" runat="server" Text="Ownership" />
    <dx:ASPxHyperLink ID="hlOwnership" runat="server" />
  </fieldset>
  <fieldset id="tabAudit"><legend>Audit</legend>
    <dx:ASPxRadioButton ID="rdAudit0" runat="server" Text="Inherit from parent" GroupName="rdAudit" onclick="__doPostBack('','AuditSelectionChanged##0');" /><br />
    <dx:ASPxRadioButton ID="rdAudit1" runat="server" Text="Custom" GroupName="rdAudit" onclick="__doPostBack('','AuditSelectionChanged##1');" /><br />
    <dx:ASPxRadioButton ID="rdAudit2" runat="server" Text="From template" GroupName="rdAudit" onclick="__doPostBack('','AuditSelectionChanged##2');" /><br />
    <dx:ASPxComboBox ID="cbAuditTemplate" runat="server" /><br />
    <dx:ASPxPanel ID="ASPxPanel1" runat="server" />
    <dx:ASPxLabel ID="lblAudit" runat="server" Text="Audit" />
    <dx:ASPxCheckBox ID="chkAuditAll" runat="server" Text="Audit All" /><br />
    <dx:ASPxCheckBox ID="chk_Blank" runat="server" Text=" " ClientVisible="false" /><br />
    <dx:ASPxCheckBox ID="chkAudit_View" runat="server" Text="View" /><br />
    <dx:ASPxCheckBox ID="chkAudit_ImportScan" runat="server" Text="Import Scan" /><br />
    <dx:ASPxCheckBox ID="chkAudit_Copy" runat="server" Text="Copy" /><br />
    <dx:ASPxCheckBox ID="chkAudit_Route" runat="server" Text="Route" /><br />
    <dx:ASPxCheckBox ID="chkAudit_Rename" runat="server" Text="Rename" /><br />
    <dx:ASPxCheckBox ID="chkAudit_Move" runat="server" Text="Move" /><br />
    <dx:ASPxCheckBox ID="chkAudit_CheckIn" runat="server" Text="Check In" /><br />
    <dx:ASPxCheckBox ID="chkAudit_CheckOut" runat="server" Text="Check Out" /><br />
    <dx:ASPxCheckBox ID="chkAudit_Export" runat="server" Text="Export" /><br />
    <dx:ASPxCheckBox ID="chkAudit_Print" runat="server" Text="Print" /><br />
    <dx:ASPxCheckBox ID="chkAudit_UndoCheckout" runat="server" Text="Undo Checkout" /><br />
    <dx:ASPxCheckBox ID="chkAudit_Scanned" runat="server" Text="Scanned" /><br />
    <dx:ASPxCheckBox ID="chkAudit_Shared" runat="server" Text="Shared" /><br />
    <dx:ASPxCheckBox ID="chkAudit_WFComplete" runat="server" Text="Workflow completed" /><br />
    <dx:ASPxCheckBox ID="chkAudit_SharedSpace" runat="server" Text="Shared Space" /><br />
    <dx:ASPxCheckBox ID="chkAudit_Version" runat="server" Text="Version" /><br />
    <dx:ASPxCheckBox ID="chkAudit_AuditSetting" runat="server" Text="Audit Setting" /><br />
    <dx:ASPxCheckBox ID="chkAudit_ProfileChange" runat="server" Text="Profile Change" /><br />
    <dx:ASPxCheckBox ID="chkAudit_SecurityChange" runat="server" Text="Security Change" /><br />
    <dx:ASPxCheckBox ID="chkAudit_OwnerChange" runat="server" Text="Owner Change" /><br />
    <dx:ASPxCheckBox ID="chkAudit_Delete" runat="server" Text="Delete" /><br />
    <dx:ASPxCheckBox ID="chkAudit_Restore" runat="server" Text="Restore" /><br />
    <dx:ASPxCheckBox ID="chkAudit_DeleteRecycleBin" runat="server" Text="Delete Recycle Bin" /><br />
    <dx:ASPxCheckBox ID="chkAudit_Overwrite" runat="server" Text="Overwrite" /><br />
    <dx:ASPxCheckBox ID="chkAudit_DocNoteChange" runat="server" Text="Doc Note Change" /><br />
    <dx:ASPxCheckBox ID="chkAudit_AssignFlag" runat="server" Text="Assign Flag" OnCheckedChanged="chkAudit_AssignFlag_CheckedChanged" /><br />
    <dx:ASPxCheckBox ID="chkAudit_WFInitiate" runat="server" Text="Workflow started" /><br />
    <dx:ASPxCheckBox ID="chkAudit_WFCancel" runat="server" Text="Workflow cancelled" /><br />
    <dx:ASPxCheckBox ID="chkAudit_Inherit" runat="server" Text="Inherit" /><br />
  </fieldset>
  <fieldset id="tabColumns"><legend>Columns</legend>
    <dx:ASPxCheckBox ID="ChkPropertyDisplay" runat="server" Text="Customize columns" /><br />
    <dx:ASPxGridView ID="gvDefaultColumn" runat="server" /><br />
    <dx:ASPxGridView ID="gvIndex" runat="server" /><br />
    <dx:ASPxButton ID="btnRight" runat="server" Text="Right" AutoPostBack="false" />
    <dx:ASPxButton ID="btnLeft" runat="server" Text="Left" AutoPostBack="false" />
    <dx:ASPxGridView ID="gvAssPro" runat="server" /><br />
    <asp:HiddenField ID="hdnDefColumnClick" runat="server" />
    <asp:HiddenField ID="hdnColumnAllUser" runat="server" />
    <dx:ASPxButton ID="btnTop" runat="server" Text="Top" AutoPostBack="false" />
    <dx:ASPxButton ID="btnBottom" runat="server" Text="Bottom" AutoPostBack="false" />
    <dx:ASPxCheckBox ID="chkColumn_subfolders" runat="server" Text="Apply to subfolders" /><br />
    <dx:ASPxCheckBox ID="chkColumn_Allusers" runat="server" Text="Apply to all users" /><br />
  </fieldset>
  <fieldset id="tabAlerts"><legend>Alerts</legend>
    <dx:ASPxLabel ID="lblAlertName" runat="server" Text="Alert Name" />
    <dx:ASPxTextBox ID="txtEmailAlertName" runat="server" /><br />
    <dx:ASPxButton ID="btnAlert_Delete" runat="server" Text="Delete alert" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','DelAlerts##' + document.getElementById('hdnEmailAlertName').value);}" />
    <dx:ASPxLabel ID="lblUserEmail" runat="server" Text="User Email" />
    <dx:ASPxTextBox ID="txtUserEmail" runat="server" /><br />
    <dx:ASPxLabel ID="ASPxLabel1" runat="server" />
    <dx:ASPxComboBox ID="cmbNotifyType" runat="server" SelectedIndex="1"><Items><dx:ListEditItem Text="Immediate" Value="Immediate" /><dx:ListEditItem Text="Daily" Value="Daily" /><dx:ListEditItem Text="Weekly" Value="Weekly" /><dx:ListEditItem Text="Monthly" Value="Monthly" /></Items></dx:ASPxComboBox><br />
    <dx:ASPxComboBox ID="cmbDay" runat="server" SelectedIndex="0"><Items><dx:ListEditItem Text="Sunday" Value="1" /><dx:ListEditItem Text="Monday" Value="2" /><dx:ListEditItem Text="Tuesday" Value="3" /><dx:ListEditItem Text="Wednesday" Value="4" /><dx:ListEditItem Text="Thursday" Value="5" /><dx:ListEditItem Text="Friday" Value="6" /><dx:ListEditItem Text="Saturday" Value="7" /></Items></dx:ASPxComboBox><br />
    <dx:ASPxComboBox ID="cmbMonth" runat="server" SelectedIndex="0"><Items><dx:ListEditItem Text="1" Value="1" /><dx:ListEditItem Text="2" Value="2" /><dx:ListEditItem Text="3" Value="3" /><dx:ListEditItem Text="4" Value="4" /><dx:ListEditItem Text="5" Value="5" /><dx:ListEditItem Text="6" Value="6" /><dx:ListEditItem Text="7" Value="7" /><dx:ListEditItem Text="8" Value="8" /><dx:ListEditItem Text="9" Value="9" /><dx:ListEditItem Text="10" Value="10" /><dx:ListEditItem Text="11" Value="11" /><dx:ListEditItem Text="12" Value="12" /><dx:ListEditItem Text="13" Value="13" /><dx:ListEditItem Text="14" Value="14" /><dx:ListEditItem Text="15" Value="15" /><dx:ListEditItem Text="16" Value="16" /><dx:ListEditItem Text="17" Value="17" /><dx:ListEditItem Text="18" Value="18" /><dx:ListEditItem Text="19" Value="19" /><dx:ListEditItem Text="20" Value="20" /><dx:ListEditItem Text="21" Value="21" /><dx:ListEditItem Text="22" Value="22" /><dx:ListEditItem Text="23" Value="23" /><dx:ListEditItem Text="24" Value="24" /><dx:ListEditItem Text="25" Value="25" /><dx:ListEditItem Text="26" Value="26" /><dx:ListEditItem Text="27" Value="27" /><dx:ListEditItem Text="28" Value="28" /><dx:ListEditItem Text="29" Value="29" /><dx:ListEditItem Text="30" Value="30" /><dx:ListEditItem Text="31" Value="31" /></Items></dx:ASPxComboBox><br />
    <dx:ASPxLabel ID="lblAlertAt" runat="server" Text="Alert At" />
    <asp:HiddenField ID="hdnAlertInherit" runat="server" />
    <dx:ASPxTimeEdit ID="cmbAlertTime" runat="server" /><br />
    <asp:HiddenField ID="hdnEmailAlertName" runat="server" />
    <dx:ASPxCheckBox ID="chkAlert_CheckAll" runat="server" Text="Check All" /><br />
    <dx:ASPxCheckBox ID="ASPxCheckBox1" runat="server" Text=" " ClientVisible="false" /><br />
    <dx:ASPxCheckBox ID="chkAlert_View" runat="server" Text="View" /><br />
    <dx:ASPxCheckBox ID="chkAlert_ImportScan" runat="server" Text="Import Scan" /><br />
    <dx:ASPxCheckBox ID="chkAlert_Copy" runat="server" Text="Copy" /><br />
    <dx:ASPxCheckBox ID="chkAlert_Route" runat="server" Text="Route" /><br />
    <dx:ASPxCheckBox ID="chkAlert_Rename" runat="server" Text="Rename" /><br />
    <dx:ASPxCheckBox ID="chkAlert_Move" runat="server" Text="Move" /><br />
    <dx:ASPxCheckBox ID="chkAlert_CheckIn" runat="server" Text="Check In" /><br />
    <dx:ASPxCheckBox ID="chkAlert_CheckOut" runat="server" Text="Check Out" /><br />
    <dx:ASPxCheckBox ID="chkAlert_Export" runat="server" Text="Export" /><br />
    <dx:ASPxCheckBox ID="chkAlert_Print" runat="server" Text="Print" /><br />
    <dx:ASPxCheckBox ID="chkAlert_UndoCheckout" runat="server" Text="Undo Checkout" /><br />
    <dx:ASPxCheckBox ID="chkAlert_Scanned" runat="server" Text="Scanned" /><br />
    <dx:ASPxCheckBox ID="chkAlert_Shared" runat="server" Text="Shared" /><br />
    <dx:ASPxCheckBox ID="chkAlert_WFComplete" runat="server" Text="Workflow completed" /><br />
    <dx:ASPxCheckBox ID="chkAlert_SharedSpace" runat="server" Text="Shared Space" /><br />
    <dx:ASPxCheckBox ID="chkAlert_Version" runat="server" Text="Version" /><br />
    <dx:ASPxCheckBox ID="chkAlert_AuditSetting" runat="server" Text="Audit Setting" /><br />
    <dx:ASPxCheckBox ID="chkAlert_ProfileChange" runat="server" Text="Profile Change" /><br />
    <dx:ASPxCheckBox ID="chkAlert_SecurityChange" runat="server" Text="Security Change" /><br />
    <dx:ASPxCheckBox ID="chkAlert_OwnerChange" runat="server" Text="Owner Change" /><br />
    <dx:ASPxCheckBox ID="chkAlert_Delete" runat="server" Text="Delete" /><br />
    <dx:ASPxCheckBox ID="chkAlert_Restore" runat="server" Text="Restore" /><br />
    <dx:ASPxCheckBox ID="chkAlert_DeleteRecycleBin" runat="server" Text="Delete Recycle Bin" /><br />
    <dx:ASPxCheckBox ID="chkAlert_Overwrite" runat="server" Text="Overwrite" /><br />
    <dx:ASPxCheckBox ID="chkAlert_DocNoteChange" runat="server" Text="Doc Note Change" /><br />
    <dx:ASPxCheckBox ID="chkAlert_AssignFlag" runat="server" Text="Assign Flag" /><br />
    <dx:ASPxCheckBox ID="chkAlert_WFInitiate" runat="server" Text="Workflow started" /><br />
    <dx:ASPxCheckBox ID="chkAlert_WFCancel" runat="server" Text="Workflow cancelled" /><br />
    <dx:ASPxCheckBox ID="chkAlert_Inherit" runat="server" Text="Inherit" /><br />
  </fieldset>
  <fieldset id="tabSections"><legend>Sections</legend>
    <dx:ASPxLabel ID="lblSecSelection" runat="server" Text="Sections" />
    <dx:ASPxRadioButtonList ID="rdSections" runat="server" /><br />
    <dx:ASPxGridView ID="gvSection" runat="server" /><br />
    <dx:ASPxButton ID="cmdUpSec" runat="server" Text="Up" AutoPostBack="false" />
    <dx:ASPxButton ID="cmdDownSec" runat="server" Text="Down" AutoPostBack="false" />
    <dx:ASPxButton ID="cmdAddSection" runat="server" Text="Add Section" AutoPostBack="false" ClientSideEvents-Click="function(){window.open('Section.aspx?MODE=N', 'Section');}" />
    <dx:ASPxButton ID="cmdEditSection" runat="server" Text="Edit Section" AutoPostBack="false" ClientSideEvents-Click="function(){window.open('Section.aspx?ORDNO=' + gvSection.GetFocusedRowIndex(), 'Section');}" />
    <dx:ASPxButton ID="cmdRemoveSection" runat="server" Text="Remove Section" AutoPostBack="false" />
    <dx:ASPxButton ID="cmdRemAllSec" runat="server" Text="Remove all sections" AutoPostBack="false" />
    <dx:ASPxLabel ID="lblSecSelection0" runat="server" Text=" " />
  </fieldset>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnOK" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','PerformSave##' + PickedProfile() + '##0##0##0');}" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){ClosePropertyPage();}" />
  <dx:ASPxButton ID="btnApply" runat="server" Text="Apply" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','PerformSave##' + PickedProfile() + '##0##1##0');}" />
  <asp:HiddenField ID="hdnIsCabinet" runat="server" />
  <asp:HiddenField ID="hdnIconId" runat="server" />
  <asp:HiddenField ID="folderIcon" runat="server" />
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
  <asp:UpdatePanel ID="updatedeleteconfirm" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
  <dx:ASPxPopupControl ID="popUpDeleteToken" runat="server"><dx:ASPxLabel ID="lblEditDeleteMsg" runat="server" Text="Remove the document ID pattern?" /> <dx:ASPxCheckBox ID="chkEditDelete" runat="server" Text="Also from the documents already in the cabinet" /> <dx:ASPxButton ID="btnYes" runat="server" Text="Yes" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','confirmdelete##');}" /> <dx:ASPxButton ID="btnNo" runat="server" Text="No" AutoPostBack="false" ClientSideEvents-Click="function(){popUpDeleteToken.Hide();}" /></dx:ASPxPopupControl>
  </ContentTemplate></asp:UpdatePanel>
</form>
</body>
</html>
