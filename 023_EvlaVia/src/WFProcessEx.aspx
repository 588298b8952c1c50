<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFProcessEx" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Src="Controls/UCAttachment.ascx" TagPrefix="uc" TagName="Attachment" %>
<%-- A workflow step at a glance (WFProcessEx.aspx?WFID=<instance>&TREETAG=WFLOWATM|WFLOWPBM|WFLOWMW[&TRANSID=][&WFNODE=T]):
     participants, due date, documents, comment, and a button per transition (a list when more than four); a
     transition opens the step's page (WFProcess.aspx) with it chosen. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Workflow step</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function WFActionClick(transId, actionName, instanceId) {
    location = 'WFProcess.aspx?WFID=' + instanceId + '&TREETAG=' + encodeURIComponent(document.getElementById('hdnTreeFocusedNodeTag').value) + '&TRANSID=' + encodeURIComponent(transId);
    return false;
  }
  function ShowAllComments() { location = 'WFAllComents.aspx?WFINSID=' + document.getElementById('hdnWFInstanceID').value; }
  function btnDropdownOk_Click(s, e) { var c = document.getElementById('cmbTransition'); if (c && c.value) WFActionClick(c.value, '', document.getElementById('hdnWFInstanceID').value); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:HiddenField ID="hdnWFInstanceID" runat="server" />
  <asp:HiddenField ID="hdnTreeFocusedNodeTag" runat="server" />
  <asp:UpdatePanel ID="UpMain" runat="server" UpdateMode="Conditional"><ContentTemplate>
  <table>
    <tr><td><dx:ASPxLabel ID="lblParti" runat="server" Text="Participants" /></td>
        <td><asp:UpdatePanel ID="UpdParti" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:Attachment ID="PartiAttachment" runat="server" /></ContentTemplate></asp:UpdatePanel></td></tr>
    <tr><td><dx:ASPxLabel ID="lblDue" runat="server" Text="Due" /></td>
        <td><asp:UpdatePanel ID="UpdatePanel1" runat="server" UpdateMode="Conditional"><ContentTemplate><dx:ASPxDateEdit ID="dtDueDate" runat="server" AutoPostBack="true" OnValueChanged="dtDueDate_ValueChanged" /></ContentTemplate></asp:UpdatePanel></td></tr>
    <tr id="trDocs" runat="server"><td><dx:ASPxLabel ID="lblDoc" runat="server" Text="Documents" /></td>
        <td id="tddoc" runat="server"><asp:UpdatePanel ID="UpdDocs" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:Attachment ID="DocsAttachement" runat="server" /></ContentTemplate></asp:UpdatePanel></td></tr>
    <tr><td><dx:ASPxLabel ID="lblRefDocs" runat="server" Text="Attach documents" /></td>
        <td><asp:UpdatePanel ID="UpdAttachment" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:Attachment ID="AttachDocsAttachement" runat="server" /></ContentTemplate></asp:UpdatePanel></td></tr>
    <tr><td><dx:ASPxLabel ID="lblComment" runat="server" Text="Comment" /> <dx:ASPxHyperLink ID="lnkComment" runat="server" Text="All comments" NavigateUrl="javascript:ShowAllComments()" /></td>
        <td><dx:ASPxMemo ID="txtUserComments" runat="server" /></td></tr>
    <tr id="trButtons" runat="server"><td id="tdActions" runat="server" colspan="2"><table><asp:PlaceHolder ID="PlaceHolder1" runat="server" /></table></td></tr>
    <tr id="trDropdown" runat="server"><td><dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Action" /></td>
        <td><dx:ASPxComboBox ID="cmbTransition" runat="server" /> <dx:ASPxButton ID="btnDropdownOk" runat="server" Text="OK" AutoPostBack="false"><ClientSideEvents Click="btnDropdownOk_Click" /></dx:ASPxButton></td></tr>
  </table>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
