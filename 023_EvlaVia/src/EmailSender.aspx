<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.EmailSender" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web.ASPxHtmlEditor" TagPrefix="dxhe" %>
<%@ Register Src="~/Controls/UCAttachment.ascx" TagPrefix="uc" TagName="UCAttachment" %>
<%-- An e-mail job (EmailSender.aspx?MODE=ADD|EDIT&ID=<job>): the folders and rule it watches, when it runs, the message
     and the users it goes to; Save posts back "Save##" (obveFen's EmailJobConfig). "Add folder" picks a folder in
     DocumentBrowser, posted back as "NewFolder##<id>#<name>", "Remove folder" the row clicked ("DeleteFolder##<id>"); a
     profile picked posts "FILLINDEX##<profile>" (its indexes, and Next, which shows the message part), a date index
     "VALIDATEDATEINDEX##<index>", an "And index" index "BindAdditionalProperty##<index>" (or BindExtra...: its values).
     The users' Add posts "AddUser::<ids>::<names>::<names>::STEPPARTICIPANTS", the attachments' "NewFile::<ids>::<names>".
     "Edit message" opens the body's window; its close posts "REFRESHBODY##". --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>E-mail job</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  // the message's window (EmailSenderBodyTemplate: the body kept in Session EMAILBODY); once it closes the body is shown again
  function OpenBodyTemplate() { _GeneralWindowNoRefresh.SetContentUrl('EmailSenderBodyTemplate.aspx'); _GeneralWindowNoRefresh.Show(); }
  // a job saved: back to the job list (EmailSenderJobList opens a job in its own window)
  function Win_Close_Refresh() { window.location.href = 'EmailSenderJobList.aspx'; }
  function showerrormessage(text) { alert(text); }
  // Add folder: the folder chosen in DocumentBrowser (it posts "AddDocs::<id>::<name>::<icon>" here) joins the list;
  // the attachments' Add picks documents the same way ("NewFile::<ids>::<names>"), the users' Add opens AddWFUser
  var picking = 'folder';
  function Pick(what, url, title) { picking = what; _WinDocBrowser.SetHeaderText(title); _WinDocBrowser.SetContentUrl(url); _WinDocBrowser.Show(); }
  function AddFolder() { Pick('folder', 'DocumentBrowser.aspx?openmode=1', 'Add folder'); }
  function BrowseFor(list) {
    if (list == 'AttachRefDocs') Pick('files', 'DocumentBrowser.aspx?openmode=3', 'Attachments');
    else if (list == 'AttachInitiators') Pick('users', 'AddWFUser.aspx?OPENFOR=STEPPARTICIPANTS&SHOWUSER=false&ITEMLIST=', 'Users');
  }
  function AddUsers(ids, names, list) { __doPostBack('', 'AddUser::' + ids.join(',') + '::' + names.join(',') + '::' + names.join(',') + '::' + list); }
  // Remove folder: the folder row clicked in the list
  function RemoveFolder() { var i = gvFolders.GetFocusedRowIndex(); if (i < 0) { alert('Select a folder.'); return; } __doPostBack('', 'DeleteFolder##' + gvFolders.GetRowKey(i)); }
  window.addEventListener('load', function () {
    var post = window.__doPostBack;
    window.__doPostBack = function (t, a) { var p = (a || '').split('::'); if (p[0] != 'AddDocs') return post(t, a); _WinDocBrowser.Hide(); if (!p[1]) return; if (picking == 'files') post('', 'NewFile::' + p[1] + '::' + p[2]); else post('', 'NewFolder##' + p[1].split(',')[0] + '#' + p[2].split(',')[0]); };
    ShowPart(document.getElementById('hdnPart').value == '1' ? 1 : 0);
  });
  // Next and Previous: the job's rule and schedule, then its message (the part shown is kept across post-backs)
  function ShowPart(n) { document.getElementById('hdnPart').value = n; document.getElementById('tpRuleConfig').style.display = n ? 'none' : ''; document.getElementById('tpTemplateConfig').style.display = n ? '' : 'none'; }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPProperties" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxHiddenField ID="hfProfileID" runat="server" />
  <dx:ASPxPageControl ID="pageControlEmailSender" runat="server" />
  <asp:HiddenField ID="hdnPart" runat="server" />
  <div id="tpRuleConfig">
  <dx:ASPxLabel ID="lblName" runat="server" Text="Job name:" />
  <dx:ASPxTextBox ID="txtJobName" runat="server" /><br />
  <dx:ASPxLabel ID="lblScopeAndRule" runat="server" Text="Documents in these folders are e-mailed when their date index falls due:" /><br />
  <dx:ASPxButton ID="btnAddFolder" runat="server" Text="Add folder" AutoPostBack="false" ClientSideEvents-Click="function(){AddFolder();}" />
  <dx:ASPxHiddenField ID="HDNFFID" runat="server" />
  <dx:ASPxButton ID="btnDeleteFolder" runat="server" Text="Remove folder" AutoPostBack="false" ClientSideEvents-Click="function(){RemoveFolder();}" />
  <dx:ASPxGridView ID="gvFolders" runat="server" ClientInstanceName="gvFolders" KeyFieldName="FOLDERID" />
  <dx:ASPxLabel ID="lblApplyTo" runat="server" Text="Apply to:" />
  <dx:ASPxComboBox ID="cmbApplyTo" runat="server"><Items><dx:ListEditItem Text="Files only" Value="0" /><dx:ListEditItem Text="Folders only" Value="1" /><dx:ListEditItem Text="Files and folders" Value="2" /></Items></dx:ASPxComboBox>
  <dx:ASPxLabel ID="lblRuleProfile" runat="server" Text="Rule for profile:" />
  <dx:ASPxComboBox ID="cmbRuleProfile" runat="server" ClientSideEvents-SelectedIndexChanged="function(s){__doPostBack('','FILLINDEX##'+s.value);}" />
  <dx:ASPxLabel ID="lblRuleBasedate" runat="server" Text="Date index:" />
  <dx:ASPxComboBox ID="cmbRuleBaseDate" runat="server" ClientSideEvents-SelectedIndexChanged="function(s){__doPostBack('','VALIDATEDATEINDEX##'+s.value);}" /><br />
  <dx:ASPxCheckBox ID="ckbAdditional" runat="server" Text="And index" />
  <dx:ASPxComboBox ID="cmbAdditionalProperty" runat="server" ClientSideEvents-SelectedIndexChanged="function(s){__doPostBack('','BindAdditionalProperty##'+s.value);}" />
  <dx:ASPxComboBox ID="cmbIsNotIs" runat="server"><Items><dx:ListEditItem Text="is" Value="0" /><dx:ListEditItem Text="is not" Value="1" /></Items></dx:ASPxComboBox>
  <dx:ASPxComboBox ID="cmbValue" runat="server" /><br />
  <dx:ASPxCheckBox ID="chkExtraAdditionalCriteria" runat="server" Text="And index" />
  <dx:ASPxComboBox ID="cmbExtraAdditionalProperty" runat="server" ClientSideEvents-SelectedIndexChanged="function(s){__doPostBack('','BindExtraAdditionalProperty##'+s.value);}" />
  <dx:ASPxComboBox ID="cmbExtraIsNotIs" runat="server"><Items><dx:ListEditItem Text="is" Value="0" /><dx:ListEditItem Text="is not" Value="1" /></Items></dx:ASPxComboBox>
  <dx:ASPxComboBox ID="cmbExtraValue" runat="server" /><br />
  <dx:ASPxLabel ID="lblEmailDetails" runat="server" Text="Send e-mail:" />
  <dx:ASPxComboBox ID="cmbExactlyUpto" runat="server"><Items><dx:ListEditItem Text="Up to" Value="0" /><dx:ListEditItem Text="Exactly" Value="1" /></Items></dx:ASPxComboBox>
  <dx:ASPxSpinEdit ID="spCount" runat="server" />
  <dx:ASPxComboBox ID="cmbInterval" runat="server"><Items><dx:ListEditItem Text="Days" Value="0" /><dx:ListEditItem Text="Weeks" Value="1" /><dx:ListEditItem Text="Months" Value="2" /></Items></dx:ASPxComboBox>
  <dx:ASPxComboBox ID="cmbSendEmail" runat="server"><Items><dx:ListEditItem Text="Before" Value="0" /><dx:ListEditItem Text="After" Value="1" /></Items></dx:ASPxComboBox>
  <dx:ASPxLabel ID="lblDescription" runat="server" Text="the date in the specified index" /><br />
  <dx:ASPxLabel ID="lblSchedule" runat="server" Text="Schedule:" />
  <dx:ASPxLabel ID="lblRunJob" runat="server" Text="Run the job:" />
  <dx:ASPxComboBox ID="cmbRunat" runat="server"><Items><dx:ListEditItem Text="Daily" Value="0" /><dx:ListEditItem Text="Weekly" Value="1" /><dx:ListEditItem Text="Monthly" Value="2" /></Items></dx:ASPxComboBox>
  <dx:ASPxLabel ID="lblOn" runat="server" Text="on" />
  <dx:ASPxComboBox ID="cmbMonthDay" runat="server"><Items><dx:ListEditItem Text="1" Value="0" /><dx:ListEditItem Text="2" Value="1" /><dx:ListEditItem Text="3" Value="2" /><dx:ListEditItem Text="4" Value="3" /><dx:ListEditItem Text="5" Value="4" /><dx:ListEditItem Text="6" Value="5" /><dx:ListEditItem Text="7" Value="6" /><dx:ListEditItem Text="8" Value="7" /><dx:ListEditItem Text="9" Value="8" /><dx:ListEditItem Text="10" Value="9" /><dx:ListEditItem Text="11" Value="10" /><dx:ListEditItem Text="12" Value="11" /><dx:ListEditItem Text="13" Value="12" /><dx:ListEditItem Text="14" Value="13" /><dx:ListEditItem Text="15" Value="14" /><dx:ListEditItem Text="16" Value="15" /><dx:ListEditItem Text="17" Value="16" /><dx:ListEditItem Text="18" Value="17" /><dx:ListEditItem Text="19" Value="18" /><dx:ListEditItem Text="20" Value="19" /><dx:ListEditItem Text="21" Value="20" /><dx:ListEditItem Text="22" Value="21" /><dx:ListEditItem Text="23" Value="22" /><dx:ListEditItem Text="24" Value="23" /><dx:ListEditItem Text="25" Value="24" /><dx:ListEditItem Text="26" Value="25" /><dx:ListEditItem Text="27" Value="26" /><dx:ListEditItem Text="28" Value="27" /><dx:ListEditItem Text="29" Value="28" /><dx:ListEditItem Text="30" Value="29" /><dx:ListEditItem Text="31" Value="30" /></Items></dx:ASPxComboBox>
  <dx:ASPxComboBox ID="cmbWeekDay" runat="server"><Items><dx:ListEditItem Text="Sunday" Value="0" /><dx:ListEditItem Text="Monday" Value="1" /><dx:ListEditItem Text="Tuesday" Value="2" /><dx:ListEditItem Text="Wednesday" Value="3" /><dx:ListEditItem Text="Thursday" Value="4" /><dx:ListEditItem Text="Friday" Value="5" /><dx:ListEditItem Text="Saturday" Value="6" /></Items></dx:ASPxComboBox>
  <dx:ASPxLabel ID="lblAt" runat="server" Text="at" />
  <dx:ASPxTimeEdit ID="tmTime" runat="server" />
  <dx:ASPxComboBox ID="cmbAmPm" runat="server"><Items><dx:ListEditItem Text="AM" Value="0" /><dx:ListEditItem Text="PM" Value="1" /></Items></dx:ASPxComboBox><br />
  <dx:ASPxLabel ID="lblEditUsers" runat="server" Text="Users:" />
  <asp:UpdatePanel ID="upInitiators" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:UCAttachment ID="AttachInitiators" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnNext" runat="server" Text="Next" AutoPostBack="false" ClientEnabled="false" ClientSideEvents-Click="function(){ShowPart(1);}" />
  </div><div id="tpTemplateConfig" style="display:none">
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="From name:" />
  <dx:ASPxTextBox ID="txtFromName" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="From e-mail:" />
  <dx:ASPxTextBox ID="txtFromEmail" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel4" runat="server" Text="To:" />
  <dx:ASPxTextBox ID="txtTo" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel5" runat="server" Text="Cc:" />
  <dx:ASPxTextBox ID="txtCc" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel6" runat="server" Text="Bcc:" />
  <dx:ASPxTextBox ID="txtBcc" runat="server" /><br />
  <dx:ASPxListBox ID="lstIndexes" runat="server" />
  <dx:ASPxButton ID="btnInsertFields" runat="server" Text="Insert" AutoPostBack="false" />
  <br /><dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Subject:" />
  <dx:ASPxTextBox ID="txtSubject" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel7" runat="server" Text="Body:" />
  <dx:ASPxHyperLink ID="ASPxHyperLink1" runat="server" Text="Edit message" NavigateUrl="javascript:OpenBodyTemplate();" />
  <asp:UpdatePanel ID="upEmailBody" runat="server" UpdateMode="Conditional"><ContentTemplate><dxhe:ASPxHtmlEditor ID="HTMLMessage" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="ASPxLabel8" runat="server" Text="Attachments:" />
  <dx:ASPxCheckBox ID="chkAttachFiles" runat="server" Text="Attach the document" />
  <asp:UpdatePanel ID="upRefDocs" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:UCAttachment ID="AttachRefDocs" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxCheckBox ID="chkConsolidatedEmail" runat="server" Text="Send one consolidated e-mail for all due documents" /><br />
  <dx:ASPxButton ID="btnSave" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','Save##');}" />
  <dx:ASPxButton ID="btnPrevious" runat="server" Text="Previous" AutoPostBack="false" ClientSideEvents-Click="function(){ShowPart(0);}" />
  </div>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server" ClientInstanceName="_GeneralWindowNoRefresh" ClientSideEvents-CloseUp="function(s,e){ __doPostBack('', 'REFRESHBODY##'); }"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server" ClientInstanceName="_WinDocBrowser" HeaderText="Add folder"><dx:PopupControlContentControl ID="PopupControlContentControl1" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
