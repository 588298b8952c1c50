<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WF_WorkFlowHistory" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- A document's workflow history (WF_WorkFlowHistory.aspx?INSTANCEID=<instance or -1>&FILEID=<file>&FILENAME=<name>):
     the instance (status, started by and when, comments, managers, watchers; hdnLableValue carries the labels'
     texts to the page) and its steps (WF_GETWFHISTORYBYFILE); with INSTANCEID -1 the document's workflows are offered
     in cmbWF, whose choice posts "UpdateGrid##<instance>". --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Workflow history</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function cmbWF_SelectedIndexChanged(s, e) { __doPostBack('', 'UpdateGrid##' + s.value); }
  // OK closes the window the history is shown in: the workflow grid's (WFProcessWindow) or a document's menu's (GeneralWindowNoRefresh)
  function btnOK_Click(s, e) { if (window.parent && window.parent !== window && window.parent.HideProcessWindow) { window.parent.HideProcessWindow(); if (window.parent._GeneralWindowNoRefresh) window.parent._GeneralWindowNoRefresh.Hide(); } else window.close(); }
  // an attachment icon (a step's reference documents, an action's attached ones) lists its documents in MnuGrid
  // (cbPnlMenu's callback fills it); a click on one downloads it. The icon's click is not its row's (no selection).
  function AttachmentMenu(s, kind) { if (window.event) window.event.stopPropagation(); if (/attachment\.png$/.test(s.GetMainElement().src)) cbPnlMenu.PerformCallback(kind + '_WFATTACHMENT##' + s.cp_JSPROP); }
  function ImageClick(s, e) { AttachmentMenu(s, 'M'); }
  function DetailImageClick(s, e) { AttachmentMenu(s, 'D'); }
  // the labels' texts the server leaves in hdnLableValue (its values by the labels' ids)
  window.onload = function () {
    var f = document.getElementById('hdnLableValue'), v = f && f.value ? JSON.parse(f.value) : {};
    for (var k in v) { var el = document.getElementById(k); if (el) el.textContent = v[k]; }
  };
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Document" /> <dx:ASPxLabel ID="lblFileName" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Workflow" />
  <dx:ASPxComboBox ID="cmbWF" runat="server"><ClientSideEvents SelectedIndexChanged="cmbWF_SelectedIndexChanged" /></dx:ASPxComboBox><br />
  <dx:ASPxLabel ID="ASPxLabel4" runat="server" Text="Status" /> <dx:ASPxLabel ID="lblStatus" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel6" runat="server" Text="Initiated by" /> <dx:ASPxLabel ID="lblInitiatedBy" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel10" runat="server" Text="Started" /> <dx:ASPxLabel ID="lblStartDt" runat="server" /><br />
  <dx:ASPxLabel ID="lblEndDtCap" runat="server" /> <dx:ASPxLabel ID="lblEndDt" runat="server" /><br />
  <dx:ASPxLabel ID="lblEndByCap" runat="server" /> <dx:ASPxLabel ID="lblEndBy" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel14" runat="server" Text="Comments" /> <dx:ASPxLabel ID="lblInitialComments" runat="server" /><br />
  <dx:ASPxLabel ID="lblEndCommentsCap" runat="server" /> <dx:ASPxLabel ID="lblEndComments" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Managers" /> <dx:ASPxLabel ID="lblManagers" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel7" runat="server" Text="Watchers" /> <dx:ASPxLabel ID="lblWatchers" runat="server" />
  <asp:UpdatePanel ID="UPMainTabs" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxGridView ID="Master_gvWFhistory" runat="server" KeyFieldName="PROCESSID" OnDataBinding="Master_gvWFhistory_DataBinding" OnHtmlDataCellPrepared="Master_gvWFhistory_HtmlDataCellPrepared">
      <%-- each step's actions (who, when, the transition, the comment, the documents attached) below it --%>
      <Templates><DetailRow><dx:ASPxGridView ID="Detail_gvWFhistory" runat="server" KeyFieldName="USERACTIONID" OnBeforePerformDataSelect="GrdWorkFlowDetail_BeforePerformDataSelect" OnDataBound="Detail_gvWFhistory_DataBound" /></DetailRow></Templates>
    </dx:ASPxGridView>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxHiddenField ID="hdnLableValue" runat="server" />
  <dx:ASPxGridViewExporter ID="exporter" runat="server" GridViewID="Master_gvWFhistory" />
  <dx:ASPxMenu ID="mnuExporter" runat="server" OnItemClick="mnuExporter_ItemClick"><Items><dx:MenuItem Name="TIPDF" Text="PDF" /><dx:MenuItem Name="TIXLS" Text="XLS" /></Items></dx:ASPxMenu>
  <dx:ASPxButton ID="btnOK" runat="server" Text="OK" AutoPostBack="false"><ClientSideEvents Click="btnOK_Click" /></dx:ASPxButton>
  <dx:ASPxCallbackPanel ID="cbPnlMenu" runat="server" OnCallback="cbPnlMenu_Callback" ClientSideEvents-EndCallback="function(s,e){ if (s.cp_JSPROP == 'WFATTACHMENT') MnuGrid.Show(); }">
    <dx:ASPxPopupMenu ID="MnuGrid" runat="server" ClientSideEvents-ItemClick="function(s,e){ s.Hide(); window.open('DownloadFile.aspx?FLID=' + encodeURIComponent(e.item.name) + '&amp;EVENT=3', '_blank'); }" />
  </dx:ASPxCallbackPanel>
</form>
</body>
</html>
