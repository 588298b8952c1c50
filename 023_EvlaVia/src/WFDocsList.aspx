<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFDocsList" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Src="Controls/UCAttachment.ascx" TagPrefix="uc" TagName="Attachment" %>
<%-- A workflow's documents (WFDocsList.aspx?INSTANCEID=<instance or -1>&FILEID=<file>&FILENAME=<name>): the instance's
     documents, its steps' reference documents and the documents attached to its actions (WF_GETWFDOCSLIST); with
     INSTANCEID -1 the document's workflows are offered in cmbWF, whose choice posts "UpdateGrid##<instance>". --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Workflow documents</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function cmbWF_SelectedIndexChanged(s, e) { __doPostBack('', 'UpdateGrid##' + s.value); }
  function btnOK_Click(s, e) { if (window.parent && window.parent !== window && window.parent.HideProcessWindow) { window.parent.HideProcessWindow(); if (window.parent._GeneralWindowNoRefresh) window.parent._GeneralWindowNoRefresh.Hide(); } else window.close(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Workflow" />
  <dx:ASPxComboBox ID="cmbWF" runat="server"><ClientSideEvents SelectedIndexChanged="cmbWF_SelectedIndexChanged" /></dx:ASPxComboBox>
  <asp:HiddenField ID="HdnFileIDs" runat="server" />
  <asp:HiddenField ID="HdnAddedFileNames" runat="server" />
  <asp:HiddenField ID="HdnRemovedFileNames" runat="server" />
  <dx:ASPxLabel ID="lblDoc" runat="server" Text="Documents" />
  <asp:UpdatePanel ID="UpdDocs" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:Attachment ID="DocsAttachement" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="lblRefDocs" runat="server" Text="Reference documents" />
  <asp:UpdatePanel ID="UpdRef" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:Attachment ID="RefDocsAttachement" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="UpGrid" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxRoundPanel ID="ASPxRoundPanel1" runat="server" HeaderText="Attached documents">
      <dx:ASPxGridView ID="grdMain" runat="server" KeyFieldName="USERACTIONID" OnDataBinding="grdMain_DataBinding" />
    </dx:ASPxRoundPanel>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnOK" runat="server" Text="OK" AutoPostBack="false"><ClientSideEvents Click="btnOK_Click" /></dx:ASPxButton>
  <dx:ASPxCallbackPanel ID="cbPnlMenu" runat="server" OnCallback="cbPnlMenu_Callback">
    <dx:ASPxPopupMenu ID="MnuGrid" runat="server" />
  </dx:ASPxCallbackPanel>
</form>
</body>
</html>
