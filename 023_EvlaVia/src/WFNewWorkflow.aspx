<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFNewWorkflow" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Src="Controls/UCAttachment.ascx" TagPrefix="uc" TagName="Attachment" %>
<%@ Register Src="Controls/CtlWFActions.ascx" TagPrefix="uc" TagName="WFActions" %>
<%-- A new or edited workflow (WFNewWorkflow.aspx?MODE=N|E&WFID=<id>): name, steps, initiators, managers, watchers,
     available profiles, the actions on start and cancel, the folder/profile triggers. Post-backs: "CREATESTEPS##<step
     names, comma-separated>", "AddUser::<ids>::<names>::<types>::INITIATORS|MANAGERS|WATCHERS", "SAVESTEP" (after
     WFNewStep), "MOVESTEPUP/DOWN", "DELETESTEP", "SAVEWORKFLOW" (checks and saves it). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Workflow</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  // the page's buttons post the post-backs the code-behind handles; its step window holds WFNewStep
  function HideProcessWindow() { }
  function AddUsers(ids, names, list) { __doPostBack('', 'AddUser::' + ids.join(',') + '::' + names.join(',') + '::' + names.join(',') + '::' + list); }
  function BrowseUsers(openFor) {
    _WinDocBrowser.SetContentUrl('AddWFUser.aspx?OPENFOR=' + openFor + '&SHOWUSER=true&ONLYUSERS=true&ITEMLIST=');
    _WinDocBrowser.Show();
  }
  function BrowseFor(list) { var f = { AttachInitiators: 'INITIATORS', AttachManagers: 'MANAGERS', AttachWatchers: 'WATCHERS' }[list]; if (f) BrowseUsers(f); }
  function SelectedStep() { var i = GrdStep.GetFocusedRowIndex(); return i < 0 ? null : GrdStep.GetRowKey(i); }
  function OpenStep(mode) {
    var id = SelectedStep();
    if (mode == 'E' && !id) { alert('Select a step.'); return; }
    _GeneralWindowNewWorkflow.SetContentUrl('WFNewStep.aspx?MODE=' + mode + (mode == 'E' ? '&STEPID=' + id : ''));
    _GeneralWindowNewWorkflow.Show();
  }
  function StepAction(arg) { if (!SelectedStep()) { alert('Select a step.'); return; } __doPostBack('', arg + '##' + SelectedStep()); }
  function CloseStepPage(r) { _GeneralWindowNewWorkflow.Hide(); if (r == 'T') __doPostBack('', 'SAVESTEP'); }
  function CloseWorkflowPage(r) { if (parent != window && parent.CloseWorkflowPage) parent.CloseWorkflowPage(r); else if (r != 'F') alert('The workflow is saved.'); }
  // Save asks the page's own check first (IsDuplicateWorkflow): a name another workflow has is refused
  function SaveWorkflow() {
    PageMethods.IsDuplicateWorkflow(txtWFName.GetText(), function (r) { if (r == 'T') alert('A workflow with this name already exists.'); else __doPostBack('', 'SAVEWORKFLOW'); });
  }
  function ConfirmValidate(reason) {
    if (confirm('The workflow is not complete (' + reason.replace(/\u2660/g, ': ') + ').\nSave it anyway, marked as not valid?')) __doPostBack('', 'COMMIT');
  }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <dx:ASPxLoadingPanel ID="lpWF" runat="server" />
  <asp:UpdatePanel ID="UpdateTab" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
  <dx:ASPxPageControl ID="pageControlWF" runat="server" />
  <asp:UpdatePanel ID="UpGeneral" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
    <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Name" /> <dx:ASPxTextBox ID="txtWFName" runat="server" /><br />
    <dx:ASPxLabel ID="lblWFDesc" runat="server" Text="Description" /> <dx:ASPxMemo ID="txtWFDesc1" runat="server" /><br />
    <dx:ASPxLabel ID="ASPxLabel12" runat="server" Text="Steps" />
    <dx:ASPxPanel ID="pnlOneLine" runat="server">
      <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Type the names of the steps, separated by commas" />
      <dx:ASPxLabel ID="ASPxLabel6" runat="server" /> <dx:ASPxLabel ID="ASPxLabel4" runat="server" />
      <dx:ASPxTextBox ID="txtOneLineSteps" runat="server" ClientInstanceName="txtOneLineSteps" />
      <dx:ASPxButton ID="btnCreate" runat="server" Text="Create" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ __doPostBack('', 'CREATESTEPS##' + txtOneLineSteps.GetText()); }" />
      <dx:ASPxButton ID="btnHide" runat="server" Text="Hide" AutoPostBack="false" />
    </dx:ASPxPanel>
    <dx:ASPxPanel ID="pnlStep" runat="server">
      <dx:ASPxGridView ID="GrdStep" runat="server" ClientInstanceName="GrdStep" KeyFieldName="STEPID" OnInit="GrdStep_Init" OnDataBinding="GrdStep_DataBinding">
        <Columns>
          <dx:GridViewDataTextColumn FieldName="ORDERNO" Caption="#" />
          <dx:GridViewDataTextColumn FieldName="STEPNAME" Caption="Step" />
          <dx:GridViewDataTextColumn FieldName="PARTICIPANTSLIST" Caption="Participants" />
          <dx:GridViewDataTextColumn FieldName="STEPID" Caption="Id" />
        </Columns>
      </dx:ASPxGridView>
      <dx:ASPxButton ID="cmdUp" runat="server" Text="Up" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ StepAction('MOVESTEPUP'); }" />
      <dx:ASPxButton ID="cmdDown" runat="server" Text="Down" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ StepAction('MOVESTEPDOWN'); }" />
      <dx:ASPxButton ID="btnDesigner" runat="server" Text="Designer" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ if (parent.OpenDesigner) parent.OpenDesigner('E', new URLSearchParams(location.search).get('WFID')); }" />
      <dx:ASPxButton ID="btnNewStep" runat="server" Text="New step" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ OpenStep('N'); }" />
      <dx:ASPxButton ID="btnEditStep" runat="server" Text="Edit step" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ OpenStep('E'); }" />
      <dx:ASPxButton ID="btnDelStep" runat="server" Text="Delete step" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ StepAction('DELETESTEP'); }" />
    </dx:ASPxPanel>
    <dx:ASPxCheckBox ID="chkAppendComments" runat="server" Text="Append comments" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Initiators" /> <dx:ASPxLabel ID="ASPxLabel5" runat="server" />
  <asp:UpdatePanel ID="upInitiators" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate><uc:Attachment ID="AttachInitiators" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="ASPxLabel7" runat="server" Text="Managers" /> <dx:ASPxLabel ID="ASPxLabel8" runat="server" />
  <asp:UpdatePanel ID="upManagers" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate><uc:Attachment ID="AttachManagers" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxCheckBox ID="chkAllowEditManagers" runat="server" Text="Initiator may change the managers" />
  <dx:ASPxLabel ID="ASPxLabel9" runat="server" Text="Watchers" /> <dx:ASPxLabel ID="ASPxLabel10" runat="server" />
  <asp:UpdatePanel ID="upWatchers" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate><uc:Attachment ID="AttachWatchers" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxCheckBox ID="chkAllowEditWatchers" runat="server" Text="Initiator may change the watchers" />
  <dx:ASPxLabel ID="ASPxLabel11" runat="server" Text="Available profiles" />
  <asp:UpdatePanel ID="upProfile" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
    <dx:ASPxDropDownEdit ID="chkProfile" runat="server"><DropDownWindowTemplate><dx:ASPxCheckBoxList ID="lstProfile" runat="server" /></DropDownWindowTemplate></dx:ASPxDropDownEdit>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxCheckBox ID="chkHideDocument" runat="server" Text="Hide the documents from non-participants" />
  <dx:ASPxLabel ID="ASPxLabel13" runat="server" Text="On start" /> <uc:WFActions ID="dvTransInitialAction" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel14" runat="server" Text="On cancel" /> <uc:WFActions ID="dvTransCancelAction" runat="server" />
  <dx:ASPxCheckBox ID="chkFolderTrigger" runat="server" Text="Start on documents added to folders" /> <dx:ASPxLabel ID="ASPxLabel15" runat="server" />
  <asp:UpdatePanel ID="upFolderAttach" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate><uc:Attachment ID="AttachFolder" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxCheckBox ID="chkProfileTrigger" runat="server" Text="Start on documents given a profile" /> <dx:ASPxLabel ID="ASPxLabel16" runat="server" />
  <dx:ASPxComboBox ID="lkpProfile" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel17" runat="server" /> <dx:ASPxLabel ID="ASPxLabel24" runat="server" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnOK" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ SaveWorkflow(); }" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ CloseWorkflowPage('F'); }" />
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="GeneralWindowNewWorkflow" runat="server" ClientInstanceName="_GeneralWindowNewWorkflow" HeaderText="Step" />
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server" ClientInstanceName="_WinDocBrowser"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
