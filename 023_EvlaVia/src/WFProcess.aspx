<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFProcess" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Src="Controls/UCAttachment.ascx" TagPrefix="uc" TagName="Attachment" %>
<%-- A participant acts on a workflow's step (WFProcess.aspx?WFID=<instance>&TREETAG=<WFLOWATM|WFLOWPBM|WFLOWMW>):
     its documents, participants, instructions and notes; the post-back "COMMIT##<transition>##<SIGN or not>"
     takes the transition (commit); "SHOWATTACHMENT##<transition>" (a transition chosen in the list) shows what it asks. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Workflow step</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  // OK posts "COMMIT##<transition>##"; the transition is the one the shown chooser holds (list, drop-down or the one check box).
  // A transition that asks the password (hdnPasswordRequired) or signs a PDF (hdnDigitallySign, hdnblnFoundPDF) first
  // opens WFPwdMsg (MODE=USER or SIGN) in GeneralWindowNoRefresh; its answer closePasswordForm(1, mode) commits (SIGN signs).
  function HideProcessWindow() { }
  function Commit() {
    var t = SelectedTransition() || '', v = function (id) { return document.getElementById(id).value == 'True'; };
    var mode = v('hdnDigitallySign') && v('hdnblnFoundPDF') ? 'SIGN' : v('hdnPasswordRequired') ? 'USER' : null;
    if (!t || !mode) { __doPostBack('', 'COMMIT##' + t + '##'); return; }
    _GeneralWindowNoRefresh.SetContentUrl('WFPwdMsg.aspx?MODE=' + mode); _GeneralWindowNoRefresh.Show();
  }
  function closePasswordForm(r, mode) { _GeneralWindowNoRefresh.Hide(); if (r == 1) __doPostBack('', 'COMMIT##' + (SelectedTransition() || '') + '##' + (mode == 'SIGN' ? 'SIGN' : '')); }
  function BrowseUsers(openFor) {
    _WinDocBrowser.SetContentUrl('AddWFUser.aspx?OPENFOR=' + openFor + '&SHOWUSER=true&ONLYUSERS=true&ITEMLIST=');
    _WinDocBrowser.Show();
  }
  function BrowseFor(list) { if (list == 'NextStepParti') BrowseUsers('PARTICIPANTS'); }
  function AddUsers(ids, names, list) { __doPostBack('', 'AddUser::' + ids.join(',') + '::' + names.join(',') + '::' + ids.map(function () { return ''; }).join(',') + '::' + list); }
  // the history rows' attachment icon (gvNotes' IMAGE) lists its action's documents in MnuGrid (cbPnlMenu's callback fills
  // it); a click on one downloads it. The icon's click is not its row's (no selection).
  function ImageClick(s, e) { if (window.event) window.event.stopPropagation(); if (/attachment\.png$/.test(s.GetMainElement().src)) cbPnlMenu.PerformCallback('WFATTACHMENT##' + s.cp_JSPROP); }
  function update_cabinet() { document.forms[0].style.display = 'none'; document.body.appendChild(document.createTextNode('The step is done.')); }
  // Cancel: the step is left as it was (Page_Load named the user among its viewers: ViewedBytoProcess) and its window closes
  function btnCancel_Click() {
    fetch('WFProcess.aspx/ViewedBytoProcess', { method: 'POST', headers: { 'Content-Type': 'application/json; charset=utf-8' }, body: JSON.stringify({ blnView: false, InstanceID: document.getElementById('hdnWFInstanceID').value }) })
      .then(function () { parent.HideProcessWindow(); parent.HideGeneralWindow(); });
  }
  function SelectedTransition() {
    if (rdTransition.GetVisible()) return rdTransition.GetValue();
    if (cmbTransition.GetVisible()) return cmbTransition.GetValue();
    return chkTransition.GetChecked() ? chkTransition.GetMainElement().title : null;
  }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxGlobalEvents ID="ASPxGlobalEvents1" runat="server" />
  <asp:HiddenField ID="hdnWFInstanceID" runat="server" />
  <asp:UpdatePanel ID="UpdatePanel1" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <asp:HiddenField ID="TxtFilesAttached" runat="server" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="lblDoc" runat="server" Text="Documents" />
  <asp:UpdatePanel ID="UpdDocs" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:Attachment ID="DocsAttachement" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="lblParti" runat="server" Text="Participants" />
  <asp:UpdatePanel ID="UpdParti" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:Attachment ID="PartiAttachment" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="lblInstruction" runat="server" Text="Instructions" />
  <dx:ASPxLabel ID="lblDue" runat="server" Text="Due" />
  <dx:ASPxLabel ID="dtDueDate" runat="server" />
  <dx:ASPxMemo ID="txtInst" runat="server" />
  <dx:ASPxLabel ID="lblComment" runat="server" Text="Notes" />
  <dx:ASPxGridView ID="gvNotes" runat="server" />
  <dx:ASPxLabel ID="lblRefDocs" runat="server" Text="Reference documents" />
  <asp:UpdatePanel ID="UpdRef" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:Attachment ID="RefDocsAttachement" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxCheckBox ID="chkDelegate" runat="server" Text="Delegate to" />
  <dx:ASPxComboBox ID="drpUser" runat="server" />
  <asp:UpdatePanel ID="upNextAction" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxRoundPanel ID="pnlUserAction" runat="server" HeaderText="Action">

        <dx:ASPxRadioButtonList ID="rdTransition" runat="server" ClientInstanceName="rdTransition" ClientSideEvents-SelectedIndexChanged="function(s,e){ __doPostBack('', 'SHOWATTACHMENT##' + s.GetValue()); }" />
        <dx:ASPxCheckBox ID="chkTransition" runat="server" ClientInstanceName="chkTransition" />
        <dx:ASPxLabel ID="lblTrans" runat="server" Text="Next step" />
        <dx:ASPxComboBox ID="cmbTransition" runat="server" ClientInstanceName="cmbTransition" ClientSideEvents-SelectedIndexChanged="function(s,e){ __doPostBack('', 'SHOWATTACHMENT##' + s.GetValue()); }" />
        <dx:ASPxLabel ID="lblparticipant" runat="server" Text="Participants" />
        <asp:UpdatePanel ID="UpdNextParti" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:Attachment ID="NextStepParti" runat="server" /></ContentTemplate></asp:UpdatePanel>
        <dx:ASPxLabel ID="lblCompletesWF" runat="server" />

    </dx:ASPxRoundPanel>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="lblComments" runat="server" Text="Comments" />
  <dx:ASPxMemo ID="txtComment" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Attach documents" />
  <asp:UpdatePanel ID="UpdNextDocs" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:Attachment ID="NextDocsAttachement" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <asp:HiddenField ID="HdnFileIDs" runat="server" />
  <asp:HiddenField ID="HdnAddedFileNames" runat="server" />
  <asp:HiddenField ID="HdnRemovedFileNames" runat="server" />
  <dx:ASPxUploadControl ID="ASPxUploadControl1" runat="server" OnFileUploadComplete="UploadControl_FileUploadComplete" onchange="__doPostBack('', '');" ClientSideEvents-FileUploadComplete="function(s,e){ if (e.isValid) __doPostBack('', 'AttachFiles##' + e.callbackData); else alert(e.errorText); }" />
  <asp:HiddenField ID="hdnPasswordRequired" runat="server" />
  <asp:HiddenField ID="hdnDigitallySign" runat="server" />
  <asp:HiddenField ID="hdnblnFoundPDF" runat="server" />
  <dx:ASPxCheckBox ID="chkTakeOwnership" runat="server" Text="Take ownership" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="btnCancel_Click" />
  <dx:ASPxButton ID="btnOk" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ Commit(); }" />
  <dx:ASPxHiddenField ID="hdnWFProcess" runat="server" />
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server" ClientInstanceName="_WinDocBrowser" HeaderText="Users" />
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server" ClientInstanceName="_GeneralWindowNoRefresh" HeaderText="Confirm"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxCallbackPanel ID="cbPnlMenu" runat="server" OnCallback="cbPnlMenu_Callback" ClientSideEvents-EndCallback="function(s,e){ if (s.cp_JSPROP == 'WFATTACHMENT') MnuGrid.Show(); }">
    <dx:ASPxPopupMenu ID="MnuGrid" runat="server" ClientSideEvents-ItemClick="function(s,e){ s.Hide(); window.open('DownloadFile.aspx?FLID=' + encodeURIComponent(e.item.name) + '&amp;EVENT=3', '_blank'); }" />
  </dx:ASPxCallbackPanel>
  <dx:ASPxPopupControl ID="ProcessTooltip" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl1" runat="server"><dx:ASPxLabel ID="lblProcessTooltip" runat="server" /></dx:PopupControlContentControl></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="ASPxPopupControl1" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl2" runat="server">
    <dx:ASPxLabel ID="lblUploadedFiles" runat="server" /><dx:ASPxLabel ID="lblUploadedFileLength" runat="server" />
    <dx:ASPxProgressBar ID="ASPxProgressBar2" runat="server" />
    <dx:ASPxLabel ID="lblEstimatedTime" runat="server" /><dx:ASPxLabel ID="lblSpeed" runat="server" />
  </dx:PopupControlContentControl></dx:ASPxPopupControl>
</form>
</body>
</html>
