<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Task_Show_RightPnl" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Task_Show_RightPnl (FID: the file or folder shown in the explorer): the tasks it is attached to, in the explorer's
     right panel; new, edit, delete, priority and done for the selected task. callbackTask's parameter: another item. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head id="head1" runat="server"><title>Tasks</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function HideProcessWindow() { }
  function OpenTask(type, id) { window.open('DocumentTask.aspx?TaskType=' + type + '&TID=' + encodeURIComponent(id) + '&FID=' + encodeURIComponent(document.getElementById('CurrentFFID').value), '_blank'); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <input type="hidden" id="CurrentFFID" value="<%: Request["FID"] %>" />
  <dx:ASPxRoundPanel ID="PnlTasks" runat="server" HeaderText="Tasks">
    <dx:PanelContent ID="PanelContent3" runat="server" />
    <dx:ASPxCallbackPanel ID="callbackTask" runat="server" OnCallback="callbackTask_Callback">
      <dx:PanelContent ID="PanelContent6" runat="server" />
      <asp:UpdatePanel ID="UPTasks" runat="server" UpdateMode="Conditional"><ContentTemplate>
        <dx:ASPxLoadingPanel ID="lpTask" runat="server" />
        <asp:Label ID="Label2" runat="server" Text="Tasks" />
        <asp:ImageButton ID="PnlTasks_BtnNewTask" runat="server" ImageUrl="images/Task/Personal_Task.png" ToolTip="New task" OnClientClick="OpenTask('P', ''); return false;" />
        <asp:ImageButton ID="PnlTasks_BtnEditTask" runat="server" ImageUrl="images/Task/task_out.png" ToolTip="Edit task" />
        <asp:ImageButton ID="PnlTasks_BtnDeleteTask" runat="server" ImageUrl="images/Task/delete.png" ToolTip="Delete task" OnClick="PnlTasks_BtnDeleteTask_Click" />
        <asp:ImageButton ID="PnlTasks_BtnPriority" runat="server" ImageUrl="images/Task/Task_priority.png" ToolTip="Priority" OnCommand="PnlTasks_BtnPriority_Command" />
        <asp:ImageButton ID="PnlTasks_BtnMark" runat="server" ImageUrl="images/Task/task_done.png" ToolTip="Done" OnCommand="PnlTasks_BtnMark_Command" />
        <dx:ASPxGridView ID="GrdDocumentTasks" runat="server" KeyFieldName="TASKID" AutoGenerateColumns="false"><Columns>
          <dx:GridViewDataImageColumn FieldName="ICON" Caption=" " />
          <dx:GridViewDataTextColumn FieldName="TASKTITLE" Caption="Task" />
          <dx:GridViewDataTextColumn FieldName="DUEDATE" Caption="Due" />
          <dx:GridViewDataTextColumn FieldName="USERNAME" Caption="User" />
        </Columns><SettingsBehavior AllowSelectSingleRowOnly="true" /></dx:ASPxGridView>
      </ContentTemplate></asp:UpdatePanel>
    </dx:ASPxCallbackPanel>
  </dx:ASPxRoundPanel>
  <dx:ASPxPopupMenu ID="ContextMenuTasks" runat="server"><Items><dx:MenuItem Name="Edit" Text="Edit" /><dx:MenuItem Name="Delete" Text="Delete" /></Items></dx:ASPxPopupMenu>
  <dx:ASPxHiddenField ID="PnlTasks_TxtFFIDs" runat="server" />
</form>
</body>
</html>
