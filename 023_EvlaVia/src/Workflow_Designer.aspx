<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFDesigner" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The graphical workflow designer (Workflow_Designer.aspx?MODE=N|E&WFID=<id>) on the workflow in the session. The
     drawing is the desktop designer's own page (018_dvWorkflow htmworkflow.html, deployed beside the site's pages) in
     a frame: its calls to its host go to WFExternal here, which calls this page's methods (AddStep, GetNextStepName,
     AddTransition, DeleteStep, UpdateGraphicsProp, ...) and opens WFNewWorkflow, WFNewStep and WFNewTransition with
     OPFROM=D in the page's windows; they answer with LoadGraphicsProp, RefreshStep, RefreshTransition, ... --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Workflow designer</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  var fw = null;   // the drawing's window
  // a page method of this page, answered before the drawing goes on (its host's calls return their values)
  function call(method, args) {
    var x = new XMLHttpRequest();
    x.open('POST', 'Workflow_Designer.aspx/' + method, false);
    x.setRequestHeader('Content-Type', 'application/json; charset=utf-8');
    x.send(JSON.stringify(args || {}));
    return x.status == 200 ? JSON.parse(x.responseText).d : null;
  }
  function Open(w, url, header, then) {
    var f = w.GetContentIFrame();
    f.onload = then ? function () { f.onload = null; then(f.contentWindow); } : null;
    w.SetHeaderText(header); w.SetContentUrl(url); w.Show();
  }
  // the confirm prompt (SW26) asks; a refusal (SW30, SW31, SW43) says why not
  function Delete(msg, method, args) { if (!msg) return; if (!/\?\s*$/.test(msg)) { alert(msg); return; } if (confirm(msg) && call(method, args) == 'T') fw.ConfirmDelete(); }
  // the drawing's host, as the desktop designer's form is for it
  var WFExternal = {
    GetWFEndText: function () { return 'End'; },
    GetWFMsg1: function () { return 'Click a step, then Ctrl+click the step or End it moves to, to add a transition. Double-click an item to edit it; drag it to move it.'; },
    GetImagePath: function () { return 'js/info.png'; },
    GetWFProp: function () { return call('GetWFProp'); },
    GetInitiateStep: function () { return call('GetInitiateStep'); },
    GetNextStepName: function (name) { return call('GetNextStepName', { StepName: name }); },
    AddStep: function (name, loc) { return call('AddStep', { StepName: name, PositionSize: loc }); },
    GetStepProp: function (id) { return call('GetStepProp', { Tag: id }); },
    GetTransitionProp: function (id, step) { return call('GetTransitionProp', { Tag: id, StepID: step }); },
    EditStep: function (id) { if (call('EditStep', { Tag: id }) == 'T') Open(_GeneralWindowNewWorkflow, 'WFNewStep.aspx?MODE=E&OPFROM=D&STEPID=' + encodeURIComponent(id), 'Step'); },
    EditTransition: function (id, step) { if (call('EditTransition', { Tag: id, StepID: step }) == 'T') Open(_GeneralWindowWFNewStep, 'WFNewTransition.aspx?MODE=E&OPFROM=D&TRANSID=' + encodeURIComponent(id) + '&STEPID=' + encodeURIComponent(step), 'Transition'); },
    EditStepGraphics: function (id) { call('EditStepGraphics', { Tag: id }); },
    EditTransitionGraphics: function (id) { call('EditTransitionGraphics', { tag: id }); },
    UpdateWFPropLocation: function (loc) { call('UpdateWFPropLocation', { loc: loc }); },
    AddTransition: function (org, dst, end, name) { var t = call('AddTransition', { OrgStep: org, DstStep: dst, completesWF: end, TransName: name }); if (t) fw.CreateLink(t); return t ? t.TRANSID : ''; },
    DeleteStep: function (id) { Delete(call('ConfirmDeleteStep', { stepid: id }), 'DeleteStep', { Tag: id }); },
    DeleteTransition: function (id, step) { Delete(call('ConfirmDeleteTrans', { transid: id }), 'DeleteTransition', { Tag: id, StepID: step }); },
    // the positions go to the workflow's model, then its window: "S" shows it, "H" (Save of a saved workflow) saves it
    UpdateGraphicsProp: function (json, show) {
      var mode = call('UpdateGraphicsProp', { Trans: JSON.parse(json) });
      Open(_GeneralWindowWFList, 'WFNewWorkflow.aspx?MODE=' + mode + '&OPFROM=D', 'Workflow', mode == 'E' && show == 'H' ? function (w) { w.SaveWorkflow(); } : null);
    }
  };
  function FrameLoaded(f) { fw = f.contentWindow; var o = call('LoadGraphicsProp'); if (o) fw.LoadGraphicsProp(JSON.stringify(o)); }
  // the windows' answers (OPFROM=D): the workflow saved, a step or a transition kept
  function LoadGraphicsProp(o) { call('WorkflowCreatedSuccess'); fw.LoadGraphicsProp(JSON.stringify(o)); }
  function CloseWorkflowPage(r) { _GeneralWindowWFList.Hide(); }
  function CloseStepPage(r) { _GeneralWindowNewWorkflow.Hide(); }
  function CloseTransPage(r) { _GeneralWindowWFNewStep.Hide(); }
  function RefreshStep(s) { fw.RefreshStep(s); fw.markFirst(); }
  function RefreshTransition(t) { fw.RefreshTransition(t); }
  function RemoveDeletedTransition(t) { fw.RemoveDeletedTransition(t); }
  function CleanEndWF() { fw.CleanEndWF(); }
  function CreateLink(t) { fw.CreateLink(t); }
  function HideProcessWindow() { }
  // New step: its name (GetNextStepName makes a taken one unique), placed in the next free place
  function NewStep() {
    var name = prompt('Step name:', 'Step'), n = Object.keys(fw.steps).length;
    if (!name) return;
    name = WFExternal.GetNextStepName(name);
    var l = { x: 40 + 170 * (n % 5), y: 160 + 120 * Math.floor(n / 5), w: 120, h: 50 }, id = WFExternal.AddStep(name, fw.locStr(l));
    if (id) { fw.addStepNode(id, name, l); fw.changed = true; fw.markFirst(); }
  }
  function Rename() {
    var n = fw.sel;
    if (!n || (n.kind != 'step' && n.kind != 'trans')) { alert('Select a step or a transition.'); return; }
    var name = prompt('Name:', n.name);
    if (!name) return;
    var r = n.kind == 'step' ? call('EditStepName', { Tag: n.id, StepName: name }) : call('EditTransitionName', { Tag: n.id, TransName: name });
    if (r == 'T') { n.name = name; fw.setText(n, name); fw.changed = true; } else if (r && r != 'F') alert(r);
  }
  function ToolbarClick(name) {
    switch (name) {
      case 'TIPROPERTIES': fw.GetGraphicsProp('S'); break;
      case 'TINEWSTEP': NewStep(); break;
      case 'TIENDWF': if (fw.ValidateEndWorkflow()) alert('The workflow has its end already.'); else fw.EndWorkflow(5, 5); break;
      case 'TIRENAME': Rename(); break;
      case 'TIDELETE': if (fw.sel) fw.DeleteObject(); else alert('Select a step or a transition.'); break;
      case 'TISAVE': fw.GetGraphicsProp('H'); break;
      case 'TICLOSE': if (!fw.CheckWorkflowChanged() || confirm('Close the designer without saving the changes?')) parent._GeneralWindowWFDesigner.Hide(); break;
    }
  }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <dx:ASPxMenu ID="ToolbarMain" runat="server" ClientSideEvents-ItemClick="function(s,e){ ToolbarClick(e.item.name); }"><Items><dx:MenuItem Name="TIPROPERTIES" Text="Properties" /><dx:MenuItem Name="TINEWSTEP" Text="New step" /><dx:MenuItem Name="TIENDWF" Text="End" /><dx:MenuItem Name="TIRENAME" Text="Rename" /><dx:MenuItem Name="TIDELETE" Text="Delete" /><dx:MenuItem Name="TISAVE" Text="Save" /><dx:MenuItem Name="TICLOSE" Text="Close" /></Items></dx:ASPxMenu>
  <iframe id="wfFrame" src="htmworkflow.html" onload="FrameLoaded(this)" style="width:100%;height:80vh;border:1px solid #c5ccd6"></iframe>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server" ClientInstanceName="_GeneralWindowWFList"><dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="ASPxPopupControl1" runat="server" ClientInstanceName="_GeneralWindowNewWorkflow"><dx:PopupControlContentControl ID="PopupControlContentControl1" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="ASPxPopupControl2" runat="server" ClientInstanceName="_GeneralWindowWFNewStep"><dx:PopupControlContentControl ID="PopupControlContentControl2" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
