<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFNewStep" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Src="Controls/UCAttachment.ascx" TagPrefix="uc" TagName="Attachment" %>
<%-- A step of the workflow being designed (WFNewStep.aspx?MODE=N|E&STEPID=<id>, on the workflow in the session):
     name, instructions, participants, reference documents, due days, transitions (WFNewTransition), automatic
     transition, reminders. Post-backs: "AddUser::<ids>::<names>::<mails>::STEPPARTICIPANTS|BEFORE|AFTER",
     "SAVETRANS" (after WFNewTransition), "DELETETRANS"; the callback of ASPxCallbackPanel1 checks and keeps the step
     in the workflow (cp_ALERT "SUCCESS"), "SAVESTEP##" then closes the page. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Step</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  // the page's buttons post the post-backs the code-behind handles; its windows hold WFNewTransition and the user picker
  function HideProcessWindow() { }
  function AddUsers(ids, names, list) { __doPostBack('', 'AddUser::' + ids.join(',') + '::' + names.join(',') + '::' + names.join(',') + '::' + list); }
  function BrowseUsers(openFor) {
    _WinDocBrowser.SetContentUrl('AddWFUser.aspx?OPENFOR=' + openFor + '&SHOWUSER=true&ONLYUSERS=true&ITEMLIST=');
    _WinDocBrowser.Show();
  }
  // Add under Reference documents opens the document picker, whose Select posts "AddDocs::<ids>::<names>::<icons>" here
  function BrowseFor(list) { if (list == 'AttachRefDocs') { _WinDocBrowser.SetContentUrl('DocumentBrowser.aspx?openmode=3'); _WinDocBrowser.Show(); return; } var f = { AttachParticipants: 'STEPPARTICIPANTS', AttachToBefore: 'BEFORE', AttachToAfter: 'AFTER' }[list]; if (f) BrowseUsers(f); }
  function SelectedTrans() { var i = GrdTrans.GetFocusedRowIndex(); return i < 0 ? null : GrdTrans.GetRowKey(i); }
  function OpenTrans(mode) {
    var id = SelectedTrans();
    if (mode == 'E' && !id) { alert('Select a transition.'); return; }
    _GeneralWindowWFNewStep.SetContentUrl('WFNewTransition.aspx?MODE=' + mode + (mode == 'E' ? '&TRANSID=' + id : ''));
    _GeneralWindowWFNewStep.Show();
  }
  function CloseTransPage(r) { _GeneralWindowWFNewStep.Hide(); if (r == 'T') __doPostBack('', 'SAVETRANS'); }
  function CloseStepPage(r) { if (parent != window && parent.CloseStepPage) parent.CloseStepPage(r); }
  function StepSaved(s, e) { if (cmdNext.cp_ALERT == 'SUCCESS') __doPostBack('', 'SAVESTEP##'); else if (cmdNext.cp_ALERT) alert(cmdNext.cp_ALERT); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxPageControl ID="pageControlWF" runat="server" />
  <asp:UpdatePanel ID="UpGeneral" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
    <dx:ASPxLabel ID="lblTitle" runat="server" />
    <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Step name" /> <dx:ASPxTextBox ID="txtStepName" runat="server" /><br />
    <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Instructions" /> <dx:ASPxMemo ID="txtInstructions" runat="server" /><br />
    <dx:ASPxLabel ID="ASPxLabel5" runat="server" Text="Participants" />
    <asp:UpdatePanel ID="upParticipants" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate><uc:Attachment ID="AttachParticipants" runat="server" /></ContentTemplate></asp:UpdatePanel>
    <dx:ASPxCheckBox ID="chkEditParticipants" runat="server" Text="Initiator may change the participants" />
    <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Reference documents" />
    <asp:UpdatePanel ID="upRefDocs" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate><uc:Attachment ID="AttachRefDocs" runat="server" /></ContentTemplate></asp:UpdatePanel>
    <dx:ASPxLabel ID="ASPxLabel4" runat="server" Text="Due in (days)" /> <dx:ASPxSpinEdit ID="spinDueBy" runat="server" Number="2" />
    <dx:ASPxLabel ID="ASPxLabel6" runat="server" Text="at" /> <dx:ASPxTimeEdit ID="tmDue" runat="server" />
    <dx:ASPxLabel ID="ASPxLabel7" runat="server" />
    <dx:ASPxCheckBox ID="chkAllowEditDueDt" runat="server" Text="Initiator may change the due date" />
    <dx:ASPxCheckBox ID="chkPreventDelegate" runat="server" Text="No delegation" />
    <dx:ASPxLabel ID="ASPxLabel25" runat="server" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="ASPxLabel8" runat="server" Text="Transitions" />
  <asp:UpdatePanel ID="UpdatePanel1" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
    <dx:ASPxGridView ID="GrdTrans" runat="server" ClientInstanceName="GrdTrans" KeyFieldName="TRANSID" OnDataBinding="GrdTrans_DataBinding">
      <Columns>
        <dx:GridViewDataTextColumn FieldName="ORDERNO" Caption="#" />
        <dx:GridViewDataTextColumn FieldName="ACTIONNAME" Caption="Action" />
        <dx:GridViewDataTextColumn FieldName="NEXTSTEP" Caption="Next" />
        <dx:GridViewDataTextColumn FieldName="TRANSID" Caption="Id" />
      </Columns>
    </dx:ASPxGridView>
    <dx:ASPxButton ID="cmdUp" runat="server" Text="Up" AutoPostBack="false" />
    <dx:ASPxButton ID="cmdDown" runat="server" Text="Down" AutoPostBack="false" />
    <dx:ASPxButton ID="btnNewTrans" runat="server" Text="New transition" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ OpenTrans('N'); }" />
    <dx:ASPxButton ID="btnEditTrans" runat="server" Text="Edit transition" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ OpenTrans('E'); }" />
    <dx:ASPxButton ID="btnDelTrans" runat="server" Text="Delete transition" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ if (SelectedTrans()) __doPostBack('', 'DELETETRANS##' + SelectedTrans()); }" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="ASPxLabel26" runat="server" Text="Automatic transition" />
  <dx:ASPxCheckBox ID="chkEnableAutomaicTransition" runat="server" Text="Enable" />
  <dx:ASPxLabel ID="ASPxLabel10" runat="server" />
  <dx:ASPxRadioButton ID="rdAutoTransFlg1" runat="server" GroupName="Flg" Text="When no action is taken within (days)" /> <dx:ASPxSpinEdit ID="spinAutoTransDays" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel12" runat="server" Text="at" /> <dx:ASPxTimeEdit ID="tmNoAction" runat="server" /> <dx:ASPxLabel ID="ASPxLabel13" runat="server" /><br />
  <dx:ASPxRadioButton ID="rdAutoTransFlg2" runat="server" GroupName="Flg" Text="When an index value matches" />
  <asp:UpdatePanel ID="upIndex" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
    <dx:ASPxComboBox ID="cmbIndex" runat="server" OnDataBinding="cmbIndex_DataBinding" /> <dx:ASPxComboBox ID="cmbCondition" runat="server" /> <dx:ASPxTextBox ID="txtIndexValue" runat="server" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="ASPxLabel11" runat="server" />
  <dx:ASPxRadioButton ID="rdAutoTransFlg3" runat="server" GroupName="Flg" Text="When the document is digitally signed" /><br />
  <dx:ASPxLabel ID="ASPxLabel29" runat="server" /> <dx:ASPxLabel ID="ASPxLabel31" runat="server" Text="Take" />
  <dx:ASPxRadioButton ID="rdAutoTransMode1" runat="server" GroupName="Mode" Text="the transition" /> <dx:ASPxGridLookup ID="glkpAutoTransTo" runat="server" KeyFieldName="TRANSID" OnDataBinding="glkpAutoTransTo_DataBinding" />
  <dx:ASPxRadioButton ID="rdAutoTransMode2" runat="server" GroupName="Mode" Text="cancel the workflow" />
  <dx:ASPxLabel ID="ASPxLabel28" runat="server" /> <dx:ASPxLabel ID="ASPxLabel30" runat="server" Text="Otherwise" />
  <dx:ASPxGridLookup ID="glkpAutoTransElse" runat="server" KeyFieldName="TRANSID" OnDataBinding="glkpAutoTransElse_DataBinding" />
  <asp:UpdatePanel ID="UpdatePanel3" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
    <dx:ASPxLabel ID="ASPxLabel27" runat="server" Text="Notifications" /> <dx:ASPxLabel ID="ASPxLabel33" runat="server" />
    <dx:ASPxCheckBox ID="chkBlockNotification" runat="server" Text="No notifications" />
    <dx:ASPxCheckBox ID="chkSendReminder" runat="server" Text="Send due reminders" />
    <dx:ASPxSpinEdit ID="spinNoOfTimes" runat="server" Number="1" /> <dx:ASPxLabel ID="ASPxLabel9" runat="server" Text="times, every (days)" />
    <dx:ASPxSpinEdit ID="spinNoOfDays" runat="server" Number="1" /> <dx:ASPxLabel ID="ASPxLabel34" runat="server" /> <dx:ASPxLabel ID="ASPxLabel32" runat="server" />
    <dx:ASPxCheckBox ID="chkEnableNotification" runat="server" Text="Remind before the due date (days)" /> <dx:ASPxSpinEdit ID="spinRemindBefore" runat="server" />
    <dx:ASPxLabel ID="ASPxLabel14" runat="server" Text="at" /> <dx:ASPxTimeEdit ID="tmBeforedue" runat="server" /> <dx:ASPxLabel ID="ASPxLabel15" runat="server" />
    <dx:ASPxLabel ID="ASPxLabel18" runat="server" Text="to" />
    <asp:UpdatePanel ID="upBefore" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate><uc:Attachment ID="AttachToBefore" runat="server" /></ContentTemplate></asp:UpdatePanel>
    <dx:ASPxLabel ID="ASPxLabel19" runat="server" Text="Subject" /> <dx:ASPxTextBox ID="txtRemiderSubject" runat="server" />
    <dx:ASPxLabel ID="ASPxLabel20" runat="server" Text="Message" /> <dx:ASPxMemo ID="txtReminderMessage" runat="server" />
    <dx:ASPxCheckBox ID="chkEnableOVerdue" runat="server" Text="Notify when overdue (days)" /> <dx:ASPxSpinEdit ID="spinODDays" runat="server" />
    <dx:ASPxLabel ID="ASPxLabel16" runat="server" Text="at" /> <dx:ASPxTimeEdit ID="tmAfterdue" runat="server" /> <dx:ASPxLabel ID="ASPxLabel17" runat="server" />
    <dx:ASPxLabel ID="ASPxLabel21" runat="server" Text="to" />
    <asp:UpdatePanel ID="upAfter" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate><uc:Attachment ID="AttachToAfter" runat="server" /></ContentTemplate></asp:UpdatePanel>
    <dx:ASPxLabel ID="ASPxLabel22" runat="server" Text="Subject" /> <dx:ASPxTextBox ID="txtODSubject" runat="server" />
    <dx:ASPxLabel ID="ASPxLabel23" runat="server" Text="Message" /> <dx:ASPxMemo ID="txtODMessage" runat="server" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="ASPxLabel24" runat="server" />
  <dx:ASPxButton ID="cmdPrevious" runat="server" Text="Previous" AutoPostBack="false" />
  <dx:ASPxCallbackPanel ID="ASPxCallbackPanel1" runat="server" ClientInstanceName="ASPxCallbackPanel1" OnCallback="ASPxCallbackPanel1_Callback" ClientSideEvents-EndCallback="StepSaved">
    <asp:UpdatePanel ID="UpdatePanel2" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
      <dx:ASPxButton ID="cmdNext" runat="server" ClientInstanceName="cmdNext" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ ASPxCallbackPanel1.PerformCallback(''); }" />
    </ContentTemplate></asp:UpdatePanel>
  </dx:ASPxCallbackPanel>
  <dx:ASPxButton ID="cmdCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ CloseStepPage('F'); }" />
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="GeneralWindowWFNewStep" runat="server" ClientInstanceName="_GeneralWindowWFNewStep" HeaderText="Transition" />
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server" ClientInstanceName="_WinDocBrowser"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
