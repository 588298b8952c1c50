<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFList" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The workflows (WFList.FillGrid): new, edit, delete open the workflow designer's pages; "create copy" is a
     callback of callbackMain (WF_CREATEWORKFLOWBYID); "REFRESHGRID" posts back after a change. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Workflows</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function HideProcessWindow() { }
  function OpenWorkflow(mode) {
    var i = GrdMain.GetFocusedRowIndex();
    if (mode == 'E' && i < 0) { alert('Select a workflow.'); return; }
    _GeneralWindowWFList.SetContentUrl('WFNewWorkflow.aspx?MODE=' + mode + (mode == 'E' ? '&WFID=' + GrdMain.GetRowKey(i) : ''));
    _GeneralWindowWFList.Show();
  }
  // New (designer), and the workflow window's Designer, open the graphical designer in the explorer's designer window
  // (closed, it fills this list again)
  function OpenDesigner(mode, id) {
    _GeneralWindowWFList.Hide();
    parent._GeneralWindowWFDesigner.SetContentUrl('Workflow_Designer.aspx?MODE=' + mode + (id ? '&WFID=' + encodeURIComponent(id) : ''));
    parent._GeneralWindowWFDesigner.Show();
  }
  // Delete asks Main's CheckWFreference first: its SW29 (running instances, or another workflow starts it) refuses, its
  // SW26 is the confirm
  function DeleteWorkflow() {
    var i = GrdMain.GetFocusedRowIndex();
    if (i < 0) return;
    parent.mnuPage('CheckWFreference', { WFID: GrdMain.GetRowKey(i) })
      .then(function (r) { if (r.indexOf(wfInUse) == 0) alert(r); else if (r && confirm(r)) callbackMain.PerformCallback('DeleteWF'); });
  }
  function CloseWorkflowPage(r) { _GeneralWindowWFList.Hide(); if (r != 'F') __doPostBack('', 'REFRESHGRID'); }
</script></head>
<body>
<script type="text/javascript">var wfInUse = '<%= HttpUtility.JavaScriptStringEncode(EvlaVia.Common.GetMessage("SW29").Split('{')[0]) %>';</script>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxMenu ID="mnuNewWF" runat="server" ClientSideEvents-ItemClick="function(s,e){ if (e.item.name == 'TINEWDESIGNER') OpenDesigner('N'); else OpenWorkflow('N'); }"><Items><dx:MenuItem Name="TINEWDESIGNER" Text="New (designer)" /><dx:MenuItem Name="TINEWMANUAL" Text="New" /></Items></dx:ASPxMenu>
  <dx:ASPxMenu ID="mnuEditWF" runat="server" ClientSideEvents-ItemClick="function(s,e){ OpenWorkflow('E'); }"><Items><dx:MenuItem Name="EditWF" Text="Edit" /></Items></dx:ASPxMenu>
  <dx:ASPxMenu ID="mnuDeleteWF" runat="server" ClientSideEvents-ItemClick="function(s,e){ DeleteWorkflow(); }"><Items><dx:MenuItem Name="TIDelete" Text="Delete" /></Items></dx:ASPxMenu>
  <dx:ASPxMenu ID="mnuCrCopy" runat="server" ClientSideEvents-ItemClick="function(s,e){ if (GrdMain.GetFocusedRowIndex() >= 0) callbackMain.PerformCallback('CreateCopy'); }"><Items><dx:MenuItem Name="TICrCopy" Text="Create copy" /></Items></dx:ASPxMenu>
  <dx:ASPxMenu ID="mnuClose" runat="server" ClientSideEvents-ItemClick="function(s,e){ parent.HideGeneralWindow(); }"><Items><dx:MenuItem Name="Close" Text="Close" /></Items></dx:ASPxMenu>
  <dx:ASPxCallbackPanel ID="callbackMain" runat="server" ClientInstanceName="callbackMain" OnCallback="callbackMain_Callback">
    <asp:UpdatePanel ID="upWorkflow" runat="server" UpdateMode="Conditional" OnUnload="upWorkflow_Unload"><ContentTemplate>
      <dx:ASPxGridView ID="GrdMain" runat="server" ClientInstanceName="GrdMain" KeyFieldName="WFID" OnDataBinding="GrdMain_DataBinding" OnHtmlDataCellPrepared="GrdMain_HtmlDataCellPrepared">
        <Columns>
          <dx:GridViewDataTextColumn FieldName="WFNAME" Caption="Workflow" />
          <dx:GridViewDataTextColumn FieldName="WFDESC" Caption="Description" />
          <dx:GridViewDataTextColumn FieldName="CREATEDBYNAME" Caption="Created by" />
        </Columns>
      </dx:ASPxGridView>
    </ContentTemplate></asp:UpdatePanel>
  </dx:ASPxCallbackPanel>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="GeneralWindowWFList" runat="server" ClientInstanceName="_GeneralWindowWFList" HeaderText="Workflow" />
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
