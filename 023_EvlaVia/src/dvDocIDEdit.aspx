<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.DvDocIdEdit" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Src="~/Controls/dvDocIdViewer.ascx" TagName="dvDocIdViewer" TagPrefix="uc" %>
<%-- dvDocIDEdit (ffID=<cabinet>, tokens=<its Document-ID pattern>): the pattern's parts in the Document-ID control,
     in the controls its code-behind declares (plainest working markup). OK asks whether the change also applies to the
     documents already there, then posts "confirmupdate##<parts, '♠' between them>" (procedure DOCID_UPDATE_DELETION). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Document ID</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
function HideProcessWindow() { }
function ConfirmUpdate() {
  var tokens = document.querySelector('[name$="aspxDvDocIdtoken"]');
  __doPostBack('', 'confirmupdate##' + (tokens ? tokens.value.split(',').join('♠') : ''));
}
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="scriptmanager1" runat="server" EnablePageMethods="true" />
  <dx:ASPxPanel ID="ASPxPanel1" runat="server"><dx:PanelContent runat="server">
    <uc:dvDocIdViewer ID="dvDocIdViewer" runat="server" />
  </dx:PanelContent></dx:ASPxPanel>
  <dx:ASPxButton ID="btnOk" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(){document.getElementById('pnlConfirm').style.display='block'; if (window.confirmEditandDeleteToken) confirmEditandDeleteToken.Show();}" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){window.close();}" />
  <asp:UpdatePanel ID="updateconfirm" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <div id="pnlConfirm" style="display:none">
    <dx:ASPxPopupControl ID="confirmEditandDeleteToken" runat="server"><dx:PopupControlContentControl runat="server">
      <dx:ASPxLabel ID="lblEditDeleteMsg" runat="server" Text="Apply the change to the documents already in the cabinet?" />
      <dx:ASPxCheckBox ID="chkEditDelete" runat="server" Text="Also the documents already there" />
      <dx:ASPxButton ID="btnYes" runat="server" Text="Yes" AutoPostBack="false" ClientSideEvents-Click="function(){ConfirmUpdate();}" />
      <dx:ASPxButton ID="btnNo" runat="server" Text="No" AutoPostBack="false" ClientSideEvents-Click="function(){document.getElementById('pnlConfirm').style.display='none';}" />
    </dx:PopupControlContentControl></dx:ASPxPopupControl>
    </div>
  </ContentTemplate></asp:UpdatePanel>
</form>
</body>
</html>
