<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFNewTransition" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Src="Controls/UCAttachment.ascx" TagPrefix="uc" TagName="Attachment" %>
<%@ Register Src="Controls/CtlWFActions.ascx" TagPrefix="uc" TagName="WFActions" %>
<%-- A transition of the step being designed (WFNewTransition.aspx?MODE=N|E&TRANSID=<id>, on the step in the session):
     action name, completes the workflow or moves to a step, its actions, who performs it, notifications. Post-back
     "SAVETRANS" checks it and adds it to the step. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Transition</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  // Save asks the page's own check first (IsDuplicateTransition: a name another transition of the step has is refused),
  // then posts "SAVETRANS"; the code-behind answers CloseTransPage('T') when the transition is kept
  function SaveTrans() {
    PageMethods.IsDuplicateTransition(txtActionName.GetText(), function (r) { if (r == 'T') alert('This step already has a transition with this name.'); else __doPostBack('', 'SAVETRANS'); });
  }
  function HideProcessWindow() { }
  function CloseTransPage(r) { if (parent != window && parent.CloseTransPage) parent.CloseTransPage(r); }
  // Mandatory indexes "...": WFMandatoryIndex picks a profile's indexes ("<profile>♠<ids>", kept in hdnMadatoryIndex)
  function OpenMandatoryIndex() { _GeneralWindowNoRefresh.SetHeaderText('Mandatory indexes'); _GeneralWindowNoRefresh.SetContentUrl('WFMandatoryIndex.aspx?SELVAL=' + encodeURIComponent(document.getElementById('hdnMadatoryIndex').value)); _GeneralWindowNoRefresh.Show(); }
  function SetMandatoryIndex(v) { document.getElementById('hdnMadatoryIndex').value = v; _GeneralWindowNoRefresh.Hide(); }
  // Others: WFNonmemberEmail edits the non-members' addresses (hdnEmail, shown as the button's tooltip); its OK hands them back
  function OpenNonmemberEmail() { _GeneralWindowNoRefresh.SetHeaderText('E-mail'); _GeneralWindowNoRefresh.SetContentUrl('WFNonmemberEmail.aspx?EMAIL=' + encodeURIComponent(document.getElementById('hdnEmail').value)); _GeneralWindowNoRefresh.Show(); }
  function SetNonmemberEmail(v) { document.getElementById('hdnEmail').value = v; document.getElementById('btnEmail').title = v; _GeneralWindowNoRefresh.Hide(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <asp:UpdatePanel ID="UpdateTab" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
    <asp:HiddenField ID="hdnMadatoryIndex" runat="server" />
    <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Action" /> <dx:ASPxTextBox ID="txtActionName" runat="server" /><br />
    <dx:ASPxCheckBox ID="chkCompletesWF" runat="server" Text="Completes the workflow" />
    <dx:ASPxLabel ID="lbl2" runat="server" Text="Moves to step" /> <dx:ASPxComboBox ID="ddlMovesToStep" runat="server" />
    <dx:ASPxComboBox ID="ddlNextWorkflow" runat="server" /> <img id="img" runat="server" alt="" src="images/misc/blank.png" />
    <dx:ASPxCheckBox ID="chkOnlyAssign" runat="server" Text="Assign only to the previous participant" />
  </ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="UpdatePanel2" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
    <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Actions" /> <uc:WFActions ID="dvTransAction" runat="server" />
    <dx:ASPxLabel ID="ASPxLabel9" runat="server" />
    <dx:ASPxCheckBox ID="chkSelectIndex" runat="server" Text="Mandatory indexes" ClientSideEvents-Init="function(s,e){ btnSetIndex.SetEnabled(s.GetChecked()); }" ClientSideEvents-CheckedChanged="function(s,e){ btnSetIndex.SetEnabled(s.GetChecked()); if (!s.GetChecked()) document.getElementById('hdnMadatoryIndex').value = ''; }" /> <dx:ASPxButton ID="btnSetIndex" runat="server" ClientInstanceName="btnSetIndex" Text="..." AutoPostBack="false" ClientSideEvents-Click="function(s,e){ OpenMandatoryIndex(); }" />
    <dx:ASPxCheckBox ID="chkReqComments" runat="server" Text="Comments required" />
    <dx:ASPxCheckBox ID="chkReqPwd" runat="server" Text="Password required" />
    <dx:ASPxCheckBox ID="chkDigitallySign" runat="server" Text="Digitally sign" ClientSideEvents-CheckedChanged="function(s,e){ btnConfigure.SetEnabled(s.GetChecked()); }" /> <dx:ASPxButton ID="btnConfigure" runat="server" ClientInstanceName="btnConfigure" Text="Configure" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ _GeneralWindowNoRefresh.SetContentUrl('WFDigitalSignSetup.aspx'); _GeneralWindowNoRefresh.Show(); }" />
    <dx:ASPxCheckBox ID="chkPreventAttachment" runat="server" Text="No attachments" />
  </ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="UpdatePanel1" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
    <dx:ASPxLabel ID="ASPxLabel8" runat="server" Text="Performed when" />
    <dx:ASPxRadioButton ID="rdTransOccursWhen0" runat="server" GroupName="When" Text="all participants take it" />
    <dx:ASPxRadioButton ID="rdTransOccursWhen1" runat="server" GroupName="When" Text="any participant takes it" />
    <dx:ASPxRadioButton ID="rdTransOccursWhen2" runat="server" GroupName="When" Text="this many participants take it" /> <dx:ASPxSpinEdit ID="spinParticipantCount" runat="server" />
    <dx:ASPxLabel ID="ASPxLabel6" runat="server" />
  </ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="upTo" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
    <dx:ASPxLabel ID="ASPxLabel7" runat="server" Text="Notify" /> <dx:ASPxLabel ID="ASPxLabel3" runat="server" />
    <uc:Attachment ID="AttachTo" runat="server" />
    <dx:ASPxButton ID="btnEmail" runat="server" Text="Others" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ OpenNonmemberEmail(); }" /> <asp:HiddenField ID="hdnEmail" runat="server" />
    <dx:ASPxLabel ID="ASPxLabel4" runat="server" Text="Subject" /> <dx:ASPxTextBox ID="txtSubject" runat="server" />
    <dx:ASPxCheckBox ID="chkAttachDoc" runat="server" Text="Attach the documents" />
    <dx:ASPxCheckBox ID="chkExtIncludeWf" runat="server" Text="Include the workflow's details" />
    <dx:ASPxLabel ID="ASPxLabel5" runat="server" Text="Message" /> <dx:ASPxMemo ID="txtMessage" runat="server" />
  </ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="UpdatePanel3" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
    <dx:ASPxLabel ID="ASPxLabel24" runat="server" />
    <dx:ASPxButton ID="btnSave" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ SaveTrans(); }" />
    <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ CloseTransPage('F'); }" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server" ClientInstanceName="_GeneralWindowNoRefresh" HeaderText="Digital signature"><dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
