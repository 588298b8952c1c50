<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.TaskMain" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- TaskMain (hd=T: opened inside the explorer): the user's tasks in, tasks out and personal tasks, current or filed.
     Postback arguments: ShowTasks, LOADTASK##, DeleteTask##id##type, TaskPriority##id##priority##type,
     TaskStatus##id##status##type, FileTask##id##status##type. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Tasks</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  var Filed = false;
  function HideProcessWindow() { }
  function TaskTypeCode() { return document.getElementById('btnTaskOut_Checked').value == '1' ? 'TO' : document.getElementById('btnPersonal_Checked').value == '1' ? 'P' : 'TI'; }
  function ShowTasks(id) { ['btnTaskIn', 'btnTaskOut', 'btnPersonal'].forEach(function (b) { document.getElementById(b + '_Checked').value = b == id ? '1' : '0'; }); __doPostBack('', 'ShowTasks'); }
  function OpenTask(id) { window.open('DocumentTask.aspx?TaskType=' + TaskTypeCode() + '&TID=' + encodeURIComponent(id || ''), '_blank'); }
  function RefreshTasks() { __doPostBack('', 'LOADTASK##'); }
  // the toolbar's and the row menu's items on the selected row (TaskMain.Page_Load reads TaskStatus##id##status##type ...)
  function SelectedTask() { var r = document.querySelector('#GrdMain tr.dxgvFocusedRow[data-key]'); if (!r) return null; var s = r.querySelector('[data-field=STATUS]'), i = r.querySelector('[data-field=PRIORITYICON] img'); return { id: r.getAttribute('data-key'), status: s ? s.getAttribute('data-status') : '', priority: i && /task_priority/.test(i.getAttribute('src')) ? 'H' : 'N' }; }
  // the row menu (ContextMenuTasks): shown where a task's row is right-clicked, on that row
  document.addEventListener('contextmenu', function (x) {
    var row = x.target.closest('#GrdMain tr[data-key]'), m = document.getElementById('ContextMenuTasks'); if (!row || !m) return;
    x.preventDefault();
    document.querySelectorAll('#GrdMain tr[data-key]').forEach(function (r) { r.className = r.className.replace(/\s*dxgvFocusedRow/g, '') + (r == row ? ' dxgvFocusedRow' : ''); });
    m.style.cssText = 'display:block;position:fixed;background:#fff;border:1px solid #888;z-index:900;left:' + x.clientX + 'px;top:' + x.clientY + 'px';
  });
  document.addEventListener('click', function (x) { var m = document.getElementById('ContextMenuTasks'); if (m && !x.target.closest('#ContextMenuTasks')) m.style.display = 'none'; });
  document.addEventListener('DOMContentLoaded', function () { var m = document.getElementById('ContextMenuTasks'); if (m) m.style.display = 'none'; });
  function TaskToolbar(name) {
    var t = SelectedTask(), type = TaskTypeCode();
    if (name == 'TIHome') window.location.href = 'Main.aspx';
    else if (name == 'TINew') window.open('DocumentTask.aspx?TaskType=' + (type == 'TI' ? 'TO' : type) + '&TID=', '_blank');
    else if (!t) return;
    else if (name == 'TIEdit' || name == 'Edit') OpenTask(t.id);
    else if (name == 'TIDelete' || name == 'Delete') __doPostBack('', 'DeleteTask##' + t.id + '##' + type);
    else if (name == 'TIPriority') __doPostBack('', 'TaskPriority##' + t.id + '##' + t.priority + '##' + type);
    else if (name == 'TIStatus') __doPostBack('', 'TaskStatus##' + t.id + '##' + t.status + '##' + type);
    else if (name == 'TIFileTask') __doPostBack('', 'FileTask##' + t.id + '##' + t.status + '##' + type);
  }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:HiddenField ID="HdnImportToFolderID" runat="server" />
  <dx:ASPxSplitter ID="Spliter" runat="server" />
  <asp:UpdatePanel ID="UPToolbar" runat="server" UpdateMode="Conditional" OnUnload="UPToolbar_Unload"><ContentTemplate>
    <dx:ASPxMenu ID="ToolbarMain" runat="server" ClientSideEvents-ItemClick="function(s,e){ TaskToolbar(e.item.name); }"><Items>
      <dx:MenuItem Name="TIHome" Text="Explorer" NavigateUrl="Main.aspx" />
      <dx:MenuItem Name="TINew" Text="New task" NavigateUrl="javascript:OpenTask('');" />
      <dx:MenuItem Name="TIEdit" Text="Edit" />
      <dx:MenuItem Name="TIDelete" Text="Delete" />
      <dx:MenuItem Name="TIPriority" Text="Priority" />
      <dx:MenuItem Name="TIStatus" Text="Status" />
      <dx:MenuItem Name="TIFileTask" Text="File" />
    </Items></dx:ASPxMenu>
    <dx:ASPxMenu ID="tbOpenClose" runat="server"><Items><dx:MenuItem Name="TIOpenClose" Text="Folders" /></Items></dx:ASPxMenu>
    <dx:ASPxButton ID="btnTaskIn" runat="server" Text="Tasks in" GroupName="TaskType" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ ShowTasks('btnTaskIn'); }" /></dx:ASPxButton>
    <dx:ASPxButton ID="btnTaskOut" runat="server" Text="Tasks out" GroupName="TaskType" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ ShowTasks('btnTaskOut'); }" /></dx:ASPxButton>
    <dx:ASPxButton ID="btnPersonal" runat="server" Text="Personal" GroupName="TaskType" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ ShowTasks('btnPersonal'); }" /></dx:ASPxButton>
  </ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="UPMain" runat="server" UpdateMode="Conditional" OnUnload="UPMain_Unload"><ContentTemplate>
    <asp:Label ID="LblTaskList" runat="server" />
    <asp:Label ID="LblSwitch" runat="server" />
    <dx:ASPxButton ID="BtnSwitch" runat="server" OnClick="BtnSwitch_Click" />
    <dx:ASPxGridView ID="GrdMain" runat="server" KeyFieldName="TASKID" AutoGenerateColumns="false" OnHtmlDataCellPrepared="GrdMain_HtmlDataCellPrepared" OnDataBinding="GrdMain_DataBinding">
      <Columns>
        <dx:GridViewDataImageColumn FieldName="PRIORITYICON" Caption=" " PropertiesImage-ImageUrlFormatString="images/Task/{0}" />
        <dx:GridViewDataImageColumn FieldName="ATTACHMENTICON" Caption=" " PropertiesImage-ImageUrlFormatString="images/Task/{0}" />
        <dx:GridViewDataTextColumn FieldName="TASKTITLE" Caption="Task" />
        <dx:GridViewDataTextColumn Name="ColAssignedByTo" FieldName="USERNAME" Caption="Assigned" />
        <dx:GridViewDataTextColumn Name="ColUserNote" FieldName="NOTEFLAG" Caption="Note" />
        <dx:GridViewDataTextColumn FieldName="DUEDATE" Caption="Due date" />
        <dx:GridViewDataTextColumn FieldName="STATUS" Caption="Status" />
        <dx:GridViewDataTextColumn FieldName="TASKID" Visible="false" />
      </Columns>
      <SettingsBehavior AllowSelectSingleRowOnly="true" />
    </dx:ASPxGridView>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPopupMenu ID="ContextMenuTasks" runat="server" ClientSideEvents-ItemClick="function(s,e){ TaskToolbar(e.item.name); }"><Items><dx:MenuItem Name="Edit" Text="Edit" /><dx:MenuItem Name="Delete" Text="Delete" /></Items></dx:ASPxPopupMenu>
  <dx:ASPxPopupControl ID="GeneralWindow" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl1" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
