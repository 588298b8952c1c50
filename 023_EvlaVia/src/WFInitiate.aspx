<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFInitiate" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Src="Controls/UCAttachment.ascx" TagPrefix="uc" TagName="Attachment" %>
<%-- Starts a workflow on documents (WFInitiate.aspx?WFID=<workflow>&DOCID=<file ids>): its documents, managers,
     watchers and first step's participants; the post-back "COMMIT" starts it (WFInstance.InitiateWorkflow). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Start workflow</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  // Start posts "COMMIT"; the code-behind then refreshes the explorer around the page (parent.update_cabinet)
  function BrowseUsers(openFor) {
    _WinDocBrowser.SetContentUrl('AddWFUser.aspx?OPENFOR=' + openFor + '&SHOWUSER=true&ONLYUSERS=true&ITEMLIST=');
    _WinDocBrowser.Show();
  }
  // Add under Documents opens the document picker, whose Select posts "AddDocs::<ids>::<names>::<icons>" here
  function BrowseFor(list) { if (list == 'DocsAttachement') { _WinDocBrowser.SetContentUrl('DocumentBrowser.aspx?openmode=3'); _WinDocBrowser.Show(); return; } var f = { UserAttachement: 'USER', WatcherAttachement: 'WATCHER', StepParti: 'PARTICIPANTS' }[list]; if (f) BrowseUsers(f); }
  function AddUsers(ids, names, list) { __doPostBack('', 'AddUser::' + names.join(',') + '::' + ids.join(',') + '::' + ids.map(function () { return ''; }).join(',') + '::' + list); }
  function update_cabinet() { document.forms[0].style.display = 'none'; document.body.appendChild(document.createTextNode('The workflow is started.')); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:HiddenField ID="hdnAlloweditManager" runat="server" />
  <asp:HiddenField ID="hdnAlloweditWatcher" runat="server" />
  <asp:HiddenField ID="hdnAlloweditStepParti" runat="server" />
  <asp:HiddenField ID="HdnFileIDs" runat="server" />
  <asp:HiddenField ID="HdnAddedFileNames" runat="server" />
  <asp:HiddenField ID="HdnRemovedFileNames" runat="server" />
  <dx:ASPxLabel ID="lblDoc" runat="server" Text="Documents" />
  <asp:UpdatePanel ID="UpdDocs" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:Attachment ID="DocsAttachement" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="lblManager" runat="server" Text="Managers" />
  <asp:UpdatePanel ID="UpdUser" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:Attachment ID="UserAttachement" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="lblWatchers" runat="server" Text="Watchers" />
  <asp:UpdatePanel ID="UpdWatchers" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:Attachment ID="WatcherAttachement" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="lblStepOf" runat="server" Text="First step" />
  <dx:ASPxLabel ID="lblStepName" runat="server" />
  <dx:ASPxLabel ID="lblDue" runat="server" Text="Due" />
  <dx:ASPxDateEdit ID="dtDueDate" runat="server" />
  <dx:ASPxLabel ID="lblDueDt" runat="server" />
  <dx:ASPxCheckBox ID="chkPriority" runat="server" Text="High priority" />
  <dx:ASPxLabel ID="lblSpInst" runat="server" Text="Instructions" />
  <dx:ASPxMemo ID="txtInst" runat="server" />
  <dx:ASPxLabel ID="lblParti" runat="server" Text="Participants" />
  <asp:UpdatePanel ID="UpdParti" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:Attachment ID="StepParti" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="lblComment" runat="server" Text="Comments" />
  <dx:ASPxMemo ID="txtComments" runat="server" />
  <asp:UpdatePanel ID="updRdlstDocs" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxRadioButtonList ID="rdlstDocs" runat="server" SelectedIndex="0"><Items><dx:ListEditItem Text="One workflow for all documents" Value="0" /><dx:ListEditItem Text="One workflow per document" Value="1" /></Items></dx:ASPxRadioButtonList>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ parent._GeneralWindowNoRefresh.Hide(); }" />
  <asp:UpdatePanel ID="UpdatePanel1" runat="server" UpdateMode="Conditional" OnUnload="UpdatePanel1_Unload"><ContentTemplate>
    <dx:ASPxButton ID="btnOk" runat="server" Text="Start" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ __doPostBack('', 'COMMIT'); }" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server" ClientInstanceName="_WinDocBrowser"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
