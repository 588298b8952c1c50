<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.PopupAlert" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- PopupAlert (TaskTitle, TaskContent, TaskId, EventId, EventType): one notification; opening it marks it shown.
     The link opens the task (a workflow's alert: its step), in Main's window (in a new page when the user's
     TASKEDITMODE says so), and closes the alert. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Alert</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function OpenAlertTask() {
    var id = document.getElementById('hdnTaskID').value, type = id.indexOf('TK') == 0 ? 'P' : '<%= EventType == "NOTEOUT" || EventType == "TASKEVENT" ? "TO" : "TI" %>';
    var wf = /^WF/.test('<%= EventType %>'), url = wf ? 'WFProcessEx.aspx?WFID=' + encodeURIComponent(id) + '&TREETAG=WFLOWMW' : 'DocumentTask.aspx?TaskType=' + type + '&TID=' + encodeURIComponent(id);
    if (document.getElementById('hdnOpenTaskInNewPage').value == 'TRUE' || !window.parent || window.parent === window || !window.parent.mnuOpen) window.open(url, '_blank');
    else { window.parent.mnuOpen(url, wf ? 'Workflow step' : 'Task', wf ? 'GeneralWindowNoRefresh' : 'GeneralWindow'); window.parent.CloseAlert(); }
    return false;
  }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:HiddenField ID="hdnOpenTaskInNewPage" runat="server" />
  <dx:ASPxImage ID="imgAlert" runat="server" ImageUrl="images/task/task_in.png" />
  <dx:ASPxLabel ID="lblTitle" runat="server" />
  <dx:ASPxImage ID="ASPxImage1" runat="server" ImageUrl="images/task/Blank.png" />
  <asp:HiddenField ID="hdnTaskID" runat="server" />
  <asp:LinkButton ID="lnkAlert" runat="server" OnClientClick="return OpenAlertTask();" />
  <asp:HiddenField ID="hdnEventID" runat="server" />
</form>
</body>
</html>
