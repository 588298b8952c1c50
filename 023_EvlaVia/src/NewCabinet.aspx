<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.NewCabinet" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Src="~/Controls/dvDocIdViewer.ascx" TagName="dvDocIdViewer" TagPrefix="uc" %>
<%-- NewCabinet: the controls its code-behind declares, in their plainest working markup, with the events it handles. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>NewCabinet</title><link rel="stylesheet" href="css/site.css" /><script type="text/javascript">function HideProcessWindow() { if (parent != window && parent.HideProcessWindow) parent.HideProcessWindow(); }
// Finish posts "Finish", which the code-behind reads (cabinet_commit); a cabinet needs a name. A change on the Audit or
// Alerts tab marks its settings as the cabinet's own (blnAuditSettingCheck / blnEmailAlertSettingCheck = 1).
function NewCabinet_Finish() {
  var name = document.getElementById('txtCabName');
  if (!name.value.trim()) { alert('Enter a name.'); name.focus(); return; }
  __doPostBack('', 'Finish');
}
document.addEventListener('change', function (x) {
  var id = x.target.id || '';
  if (/^chkAudit|^cmbAudit/.test(id)) document.getElementById('blnAuditSettingCheck').value = '1';
  if (/^chkAlert|^txtEmailAlertName|^txtUserEmail|^cbAlertFrequency|^cmbDay|^cmbMonth|^teAlert_at/.test(id)) document.getElementById('blnEmailAlertSettingCheck').value = '1';
  // The Audit and Alerts tabs' "All" ticks or clears every event of its tab (Inherit from parent stays as it is).
  var part = { chkAuditAll_I: 'chkAudit_', chkAlert_Checkall_I: 'chkAlert_' }[id];
  if (part) document.querySelectorAll('input[id^="' + part + '"]').forEach(function (c) { if (!/_Inherit_I$/.test(c.id)) c.checked = x.target.checked; });
});
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <dx:ASPxLoadingPanel ID="lpCabinet" runat="server" />
  <dx:ASPxGlobalEvents ID="ASPxGlobalEvents1" runat="server" />
  <asp:UpdatePanel ID="UpdateTab" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPageControl ID="pageNewCabinet" runat="server" />
  <dx:ASPxLabel ID="lblName" runat="server" Text="Name" />
  <dx:ASPxTextBox ID="txtCabName" runat="server" />
  <dx:ASPxLabel ID="lblDesc" runat="server" Text="Description" />
  <dx:ASPxTextBox ID="txtCabDesc" runat="server" />
  <dx:ASPxLabel ID="lblIcon" runat="server" Text="Icon" />
  <dx:ASPxImage ID="imgIcon" runat="server" />
  <asp:LinkButton ID="lnkChangeIcon" runat="server" Text="Change icon" />
  <uc:dvDocIdViewer ID="dvDocIdViewer" runat="server" />
  <dx:ASPxRoundPanel ID="ASPxRoundPanel1" runat="server" />
  <dx:ASPxLabel ID="lblIcon0" runat="server" Text="Folder icon" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Folder template" />
  <dx:ASPxComboBox ID="cmbTemplate" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Folder icon" />
  <dx:ASPxImage ID="ASPxImage1" runat="server" />
  <asp:LinkButton ID="LinkButton1" runat="server" Text="Change icon" />
  <dx:ASPxCheckBox ID="chkDisplayProf" runat="server" Text="Display profile" />
  <dx:ASPxCheckBox ID="chkProfileTemplate" runat="server" Text="Profile Template" />
  <asp:UpdatePanel ID="Update_cmbProfile" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxComboBox ID="cmbProfile" runat="server" />
  <%-- the Profiles tab ("Profile" post-back) lists the profiles; those ticked are offered in the cabinet, the one chosen
       its default (cabinet_commit reads the template controls CHKADD and rbDefault); the grid binds again on each
       post-back from the list the tab kept (dtProf) --%>
  <dx:ASPxButton ID="btnProfilesTab" runat="server" Text="Profile" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ __doPostBack('', 'Profile'); }" />
  <dx:ASPxGridView ID="gvProfile" runat="server" KeyFieldName="PROFILEID" AutoGenerateColumns="false" DataSource='<%# ViewState["dtProf"] %>' OnHtmlRowCreated="gvProfile_HtmlRowCreated">
    <Columns>
      <dx:GridViewDataColumn FieldName="ADD" Caption="Add"><DataItemTemplate><dx:ASPxCheckBox ID="CHKADD" runat="server" Checked='<%# Convert.ToBoolean(Eval("ADD")) %>' /></DataItemTemplate></dx:GridViewDataColumn>
      <dx:GridViewDataTextColumn FieldName="PROFILENAME" Caption="Profile" />
      <dx:GridViewDataTextColumn FieldName="PROFILEDESC" Caption="Description" />
      <dx:GridViewDataColumn FieldName="DEFAULTPROFILE" Caption="Default"><DataItemTemplate><dx:ASPxRadioButton ID="rbDefault" runat="server" Checked='<%# Convert.ToBoolean(Eval("DEFAULTPROFILE")) %>' /></DataItemTemplate></dx:GridViewDataColumn>
    </Columns>
  </dx:ASPxGridView>
  <%-- the Security tab ("Security" post-back) starts the cabinet's rights (Session dtSecurity) from the groups' own; the
       template tick lists the templates (FillSecurityTemplate) or, cleared, starts them again; a template chosen
       (refresh_cmbsecurity) takes its rights; Add/Edit (on once the part is loaded) open AddSecurity.aspx, whose Update_GvSecurity post-back adds or
       changes a row; Remove posts remove_securityright##<GUID>; the grid binds again on each post-back from the list --%>
  <dx:ASPxButton ID="btnSecurityTab" runat="server" Text="Security" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ __doPostBack('', 'Security'); }" />
  <dx:ASPxCheckBox ID="chkSecurityTemplate" runat="server" Text="Security Template" ClientSideEvents-CheckedChanged="function(s){ __doPostBack('', s.GetChecked() ? 'FillSecurityTemplate' : 'Security'); }" />
  <asp:UpdatePanel ID="updCmbProfile" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxComboBox ID="cmbSecurity" runat="server" ClientVisible="false" ClientSideEvents-SelectedIndexChanged="function(){ __doPostBack('', 'refresh_cmbsecurity'); }" />
  <dx:ASPxGridView ID="gvSecurity" runat="server" ClientInstanceName="gvSecurity" KeyFieldName="GUID" DataSource='<%# Session["dtSecurity"] %>' />
  <dx:ASPxButton ID="btnSecRemove" runat="server" Text="Remove" AutoPostBack="false" ClientEnabled="false" ClientSideEvents-Click="function(){ var id = gvSecurity.GetRowKey(gvSecurity.GetFocusedRowIndex()); if (id) __doPostBack('', 'remove_securityright##' + id); }" />
  <dx:ASPxButton ID="btnSecEdit" runat="server" Text="Edit" AutoPostBack="false" ClientEnabled="false" ClientSideEvents-Click="function(){ var id = gvSecurity.GetRowKey(gvSecurity.GetFocusedRowIndex()); if (id) window.open('AddSecurity.aspx?MODE=E&amp;GUID=' + encodeURIComponent(id), 'AddSecurity'); }" />
  <dx:ASPxButton ID="btnSecAdd" runat="server" Text="Add" AutoPostBack="false" ClientEnabled="false" ClientSideEvents-Click="function(){ window.open('AddSecurity.aspx?MODE=N', 'AddSecurity'); }" />
  <dx:ASPxPanel ID="ASPxPanel1" runat="server" />
  <%-- "Audit Template" cleared: the list hides and the event boxes and "All" (chkAudit*) can be ticked for the cabinet's own
       events (getAuditflags); set again: auditChecked shows the list and greys the boxes with its template's events --%>
  <dx:ASPxCheckBox ID="chkAuditTemplate" runat="server" Text="Audit Template" ClientSideEvents-CheckedChanged="function(s){ if (s.GetChecked()) { __doPostBack('', 'auditChecked'); return; } cmbAudit.SetVisible(false); document.querySelectorAll('input[id^=chkAudit]').forEach(function(i){ i.disabled = false; }); }" />
  <asp:UpdatePanel ID="updCmbAudit" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxComboBox ID="cmbAudit" runat="server" ClientSideEvents-SelectedIndexChanged="function(){ __doPostBack('', 'refresh_cmbaudit'); }" />
  <dx:ASPxLabel ID="lblAudit" runat="server" Text="Audit events" />
  <dx:ASPxCheckBox ID="chkAuditAll" runat="server" Text="All" />
  <dx:ASPxCheckBox ID="chk_Blank" runat="server" Text=" " ClientVisible="false" />
  <dx:ASPxCheckBox ID="chkAudit_View" runat="server" Text="View" />
  <dx:ASPxCheckBox ID="chkAudit_ImportScan" runat="server" Text="Import/Scan" />
  <dx:ASPxCheckBox ID="chkAudit_Copy" runat="server" Text="Copy" />
  <dx:ASPxCheckBox ID="chkAudit_Route" runat="server" Text="Route" />
  <dx:ASPxCheckBox ID="chkAudit_Rename" runat="server" Text="Rename" />
  <dx:ASPxCheckBox ID="chkAudit_Move" runat="server" Text="Move" />
  <dx:ASPxCheckBox ID="chkAudit_CheckIn" runat="server" Text="Check in" />
  <dx:ASPxCheckBox ID="chkAudit_CheckOut" runat="server" Text="Check out" />
  <dx:ASPxCheckBox ID="chkAudit_Export" runat="server" Text="Export" />
  <dx:ASPxCheckBox ID="chkAudit_Print" runat="server" Text="Print" />
  <dx:ASPxCheckBox ID="chkAudit_UndoCheckout" runat="server" Text="Undo checkout" />
  <dx:ASPxCheckBox ID="chkAudit_Scanned" runat="server" Text="Scanned" />
  <dx:ASPxCheckBox ID="chkAudit_Shared" runat="server" Text="Shared" />
  <dx:ASPxCheckBox ID="chkAudit_WFComplete" runat="server" Text="Workflow completed" />
  <dx:ASPxCheckBox ID="chkAudit_SharedSpace" runat="server" Text="Shared space" />
  <dx:ASPxCheckBox ID="chkAudit_Version" runat="server" Text="New version" />
  <dx:ASPxCheckBox ID="chkAudit_AuditSetting" runat="server" Text="Audit setting change" />
  <dx:ASPxCheckBox ID="chkAudit_ProfileChange" runat="server" Text="Profile change" />
  <dx:ASPxCheckBox ID="chkAudit_SecurityChange" runat="server" Text="Security change" />
  <dx:ASPxCheckBox ID="chkAudit_OwnerChange" runat="server" Text="Owner change" />
  <dx:ASPxCheckBox ID="chkAudit_Delete" runat="server" Text="Delete" />
  <dx:ASPxCheckBox ID="chkAudit_Restore" runat="server" Text="Restore" />
  <dx:ASPxCheckBox ID="chkAudit_DeleteRecycleBin" runat="server" Text="Delete from recycle bin" />
  <dx:ASPxCheckBox ID="chkAudit_Overwrite" runat="server" Text="Overwrite" />
  <dx:ASPxCheckBox ID="chkAudit_DocNoteChange" runat="server" Text="Document note change" />
  <dx:ASPxCheckBox ID="chkAudit_AssignFlag" runat="server" Text="Status assigned" />
  <dx:ASPxCheckBox ID="chkAudit_WFInitiate" runat="server" Text="Workflow started" />
  <dx:ASPxCheckBox ID="chkAudit_WFCancel" runat="server" Text="Workflow cancelled" />
  <dx:ASPxCheckBox ID="chkAudit_Inherit" runat="server" Text="Inherit from parent" />
  <dx:ASPxCheckBox ID="chkCustomize" runat="server" Text="Customize columns" />
  <dx:ASPxGridView ID="gvFileColumn" runat="server" />
  <dx:ASPxGridView ID="gvFileIndex" runat="server" />
  <dx:ASPxButton ID="btnRight" runat="server" Text=">" OnClick="btnRight_Click" />
  <dx:ASPxButton ID="btnLeft" runat="server" Text="<" OnClick="btnLeft_Click" />
  <dx:ASPxGridView ID="gvFileAssign" runat="server" />
  <dx:ASPxButton ID="btnTop" runat="server" Text="Up" OnClick="btnTop_Click" />
  <dx:ASPxButton ID="btnBottom" runat="server" Text="Down" OnClick="btnBottom_Click" />
  <dx:ASPxLabel ID="lblAlertName" runat="server" Text="Alert Name" />
  <dx:ASPxTextBox ID="txtEmailAlertName" runat="server" />
  <dx:ASPxLabel ID="lblUserEmail" runat="server" Text="E-mail" />
  <dx:ASPxTextBox ID="txtUserEmail" runat="server" />
  <dx:ASPxLabel ID="lblAlertFrequency" runat="server" Text="Frequency" />
  <dx:ASPxComboBox ID="cbAlertFrequency" runat="server" Value="Daily"><Items><dx:ListEditItem Text="Daily" Value="Daily" /><dx:ListEditItem Text="Weekly" Value="Weekly" /><dx:ListEditItem Text="Monthly" Value="Monthly" /></Items></dx:ASPxComboBox>
  <dx:ASPxComboBox ID="cmbDay" runat="server" SelectedIndex="0"><Items><dx:ListEditItem Text="Sunday" Value="1" /><dx:ListEditItem Text="Monday" Value="2" /><dx:ListEditItem Text="Tuesday" Value="3" /><dx:ListEditItem Text="Wednesday" Value="4" /><dx:ListEditItem Text="Thursday" Value="5" /><dx:ListEditItem Text="Friday" Value="6" /><dx:ListEditItem Text="Saturday" Value="7" /></Items></dx:ASPxComboBox>
  <dx:ASPxComboBox ID="cmbMonth" runat="server" SelectedIndex="0"><Items><dx:ListEditItem Text="1" Value="1" /><dx:ListEditItem Text="2" Value="2" /><dx:ListEditItem Text="3" Value="3" /><dx:ListEditItem Text="4" Value="4" /><dx:ListEditItem Text="5" Value="5" /><dx:ListEditItem Text="6" Value="6" /><dx:ListEditItem Text="7" Value="7" /><dx:ListEditItem Text="8" Value="8" /><dx:ListEditItem Text="9" Value="9" /><dx:ListEditItem Text="10" Value="10" /><dx:ListEditItem Text="11" Value="11" /><dx:ListEditItem Text="12" Value="12" /><dx:ListEditItem Text="13" Value="13" /><dx:ListEditItem Text="14" Value="14" /><dx:ListEditItem Text="15" Value="15" /><dx:ListEditItem Text="16" Value="16" /><dx:ListEditItem Text="17" Value="17" /><dx:ListEditItem Text="18" Value="18" /><dx:ListEditItem Text="19" Value="19" /><dx:ListEditItem Text="20" Value="20" /><dx:ListEditItem Text="21" Value="21" /><dx:ListEditItem Text="22" Value="22" /><dx:ListEditItem Text="23" Value="23" /><dx:ListEditItem Text="24" Value="24" /><dx:ListEditItem Text="25" Value="25" /><dx:ListEditItem Text="26" Value="26" /><dx:ListEditItem Text="27" Value="27" /><dx:ListEditItem Text="28" Value="28" /><dx:ListEditItem Text="29" Value="29" /><dx:ListEditItem Text="30" Value="30" /><dx:ListEditItem Text="31" Value="31" /></Items></dx:ASPxComboBox>
  <dx:ASPxLabel ID="lblAlertAt" runat="server" Text="At" />
  <dx:ASPxTimeEdit ID="teAlert_at" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_Checkall" runat="server" Text="All" />
  <dx:ASPxCheckBox ID="ASPxCheckBox1" runat="server" Text=" " ClientVisible="false" />
  <dx:ASPxCheckBox ID="chkAlert_View" runat="server" Text="View" />
  <dx:ASPxCheckBox ID="chkAlert_ImportScan" runat="server" Text="Import/Scan" />
  <dx:ASPxCheckBox ID="chkAlert_Copy" runat="server" Text="Copy" />
  <dx:ASPxCheckBox ID="chkAlert_Route" runat="server" Text="Route" />
  <dx:ASPxCheckBox ID="chkAlert_Rename" runat="server" Text="Rename" />
  <dx:ASPxCheckBox ID="chkAlert_Move" runat="server" Text="Move" />
  <dx:ASPxCheckBox ID="chkAlert_CheckIn" runat="server" Text="Check in" />
  <dx:ASPxCheckBox ID="chkAlert_Checkout" runat="server" Text="Check out" />
  <dx:ASPxCheckBox ID="chkAlert_Export" runat="server" Text="Export" />
  <dx:ASPxCheckBox ID="chkAlert_Print" runat="server" Text="Print" />
  <dx:ASPxCheckBox ID="chkAlert_Undocheckout" runat="server" Text="Undo checkout" />
  <dx:ASPxCheckBox ID="chkAlert_Scanned" runat="server" Text="Scanned" />
  <dx:ASPxCheckBox ID="chkAlert_Shared" runat="server" Text="Shared" />
  <dx:ASPxCheckBox ID="chkAlert_WFComplete" runat="server" Text="Workflow completed" />
  <dx:ASPxCheckBox ID="chkAlert_SharedSpace" runat="server" Text="Shared space" />
  <dx:ASPxCheckBox ID="chkAlert_Version" runat="server" Text="New version" />
  <dx:ASPxCheckBox ID="chkAlert_AuditChange" runat="server" Text="Audit setting change" />
  <dx:ASPxCheckBox ID="chkAlert_ProfileChange" runat="server" Text="Profile change" />
  <dx:ASPxCheckBox ID="chkAlert_SecurityChange" runat="server" Text="Security change" />
  <dx:ASPxCheckBox ID="chkAlert_OwnerChange" runat="server" Text="Owner change" />
  <dx:ASPxCheckBox ID="chkAlert_Delete" runat="server" Text="Delete" />
  <dx:ASPxCheckBox ID="chkAlert_Restore" runat="server" Text="Restore" />
  <dx:ASPxCheckBox ID="chkAlert_DeleteRecycleBin" runat="server" Text="Delete from recycle bin" />
  <dx:ASPxCheckBox ID="chkAlert_Overwrite" runat="server" Text="Overwrite" />
  <dx:ASPxCheckBox ID="chkAlert_DocNotesChange" runat="server" Text="Document note change" />
  <dx:ASPxCheckBox ID="chkAlert_AssignFlag" runat="server" Text="Status assigned" />
  <dx:ASPxCheckBox ID="chkAlert_WFInitiate" runat="server" Text="Workflow started" />
  <dx:ASPxCheckBox ID="chkAlert_WFCancel" runat="server" Text="Workflow cancelled" />
  <dx:ASPxCheckBox ID="chkAlert_Inherit" runat="server" Text="Inherit from parent" />
  <dx:ASPxLabel ID="lblSecSelection" runat="server" Text="Sections for" />
  <dx:ASPxRadioButtonList ID="rdSections" runat="server" Value="0"><Items>
    <dx:ListEditItem Text="Files in the cabinet" Value="0" /><dx:ListEditItem Text="Files in its folders" Value="1" />
  </Items></dx:ASPxRadioButtonList>
  <%-- the Sections tab ("Sections" post-back) starts the cabinet's list of sections (Session dtSection), which Section.aspx's
       Update_Section post-back fills; the grid binds again on each post-back from it, so Finish stores its rows --%>
  <dx:ASPxButton ID="btnSectionsTab" runat="server" Text="Sections" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ __doPostBack('', 'Sections'); }" />
  <dx:ASPxGridView ID="gvSection" runat="server" DataSource='<%# Session["dtSection"] %>' OnHtmlRowCreated="gvSection_HtmlRowCreated" OnHtmlDataCellPrepared="gvSection_HtmlDataCellPrepared">
    <Columns>
      <dx:GridViewDataTextColumn FieldName="SECTIONNAME" Caption="Section" /><dx:GridViewDataTextColumn FieldName="SECDESCRIPTION" Caption="Description" />
      <dx:GridViewDataTextColumn FieldName="COLORNO" Caption="Colour" />
      <dx:GridViewDataColumn FieldName="DEFAULTSECTION" Caption="Default"><DataItemTemplate>
        <dx:ASPxCheckBox ID="chkDefault" runat="server" Text="Default" Checked='<%# Eval("DEFAULTSECTION") is bool && (bool)Eval("DEFAULTSECTION") %>' />
      </DataItemTemplate></dx:GridViewDataColumn>
    </Columns>
  </dx:ASPxGridView>
  <dx:ASPxButton ID="cmdUpSec" runat="server" Text="Up" OnClick="cmdUpSec_Click" />
  <dx:ASPxButton ID="cmdDownSec" runat="server" Text="Down" OnClick="cmdDownSec_Click" />
  <dx:ASPxButton ID="cmdAddSection" runat="server" Text="Add" AutoPostBack="false" ClientSideEvents-Click="function(){window.open('Section.aspx?MODE=N', 'Section');}" />
  <dx:ASPxButton ID="cmdEditSection" runat="server" Text="Edit" AutoPostBack="false" ClientSideEvents-Click="function(){window.open('Section.aspx?ORDNO=' + gvSection.GetFocusedRowIndex(), 'Section');}" />
  <dx:ASPxButton ID="cmdRemoveSection" runat="server" Text="Remove" OnClick="cmdRemoveSection_Click" />
  <dx:ASPxButton ID="cmdRemAllSec" runat="server" Text="Remove all" OnClick="cmdRemAllSec_Click" />
  <dx:ASPxLabel ID="lblSecSelection0" runat="server" Text=" " />
  <dx:ASPxButton ID="cmdPrevious" runat="server" Text="< Previous" />
  <dx:ASPxButton ID="cmdNext" runat="server" Text="Next >" />
  <dx:ASPxButton ID="cmdFinish" runat="server" Text="Finish" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ NewCabinet_Finish(); }" />
  <dx:ASPxButton ID="cmdCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ if (parent.HideGeneralWindow) parent.HideGeneralWindow(); }" />
  <asp:HiddenField ID="hdnDefColumnClick" runat="server" />
  <asp:HiddenField ID="hdnDocIdTokens" runat="server" />
  <input type="hidden" id="blnAuditSettingCheck" runat="server" value="0" />
  <input type="hidden" id="blnEmailAlertSettingCheck" runat="server" value="0" />
  <asp:HiddenField ID="cabinetIcon" runat="server" Value="1" />
  <asp:HiddenField ID="folderIcon" runat="server" Value="-1" />
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" />
  <dx:ASPxPopupControl ID="WinMessage" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" />
</form>
</body>
</html>
