<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.TaskReminder" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Task_Reminder (TASKID, TASKTITLE, DUEDATE, MEMBERID, MEMBERNAME): a due task's reminder from the explorer; OK marks
     it done or snoozes it (hdnSelectedIndex: the chosen delay of cmbRemindMe, 0 none). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Reminder</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function OnCloseClick() { if (window.parent && window.parent !== window && window.parent.CloseReminder) window.parent.CloseReminder(); else if (window.opener) window.close(); }
  function RemindMeChanged(list) { document.getElementById('hdnSelectedIndex').value = list.selectedIndex; }
</script></head>
<body>
<form id="form1" runat="server">
  <dx:ASPxRoundPanel ID="rndpnlTaskReminder" runat="server" HeaderText="Reminder">
    <dx:ASPxImage ID="imgReminder" runat="server" ImageUrl="images/task/Personal_Task.png" />
    <dx:ASPxMemo ID="memoReminder" runat="server" ReadOnly="true" />
    <dx:ASPxLabel ID="lblDueDate" runat="server" Text="Due date" /> <dx:ASPxLabel ID="lblDueDateVal" runat="server" />
    <dx:ASPxLabel ID="lblAssignedTo" runat="server" Text="Assigned to" /> <dx:ASPxLabel ID="lblAssignedtoVal" runat="server" />
    <dx:ASPxRadioButton ID="optMarkDone" runat="server" GroupName="ReminderAction" Text="Mark done" />
    <dx:ASPxRadioButton ID="optRemindMe" runat="server" GroupName="ReminderAction" Text="Remind me in" Checked="true" />
    <dx:ASPxComboBox ID="cmbRemindMe" runat="server" onchange="RemindMeChanged(this)"><Items>
      <dx:ListEditItem Text="" Value="0" /><dx:ListEditItem Text="5 minutes" Value="1" /><dx:ListEditItem Text="15 minutes" Value="2" />
      <dx:ListEditItem Text="30 minutes" Value="3" /><dx:ListEditItem Text="1 hour" Value="4" /><dx:ListEditItem Text="2 hours" Value="5" />
      <dx:ListEditItem Text="6 hours" Value="6" /><dx:ListEditItem Text="1 day" Value="7" /><dx:ListEditItem Text="2 days" Value="8" />
      <dx:ListEditItem Text="1 week" Value="9" />
    </Items></dx:ASPxComboBox>
    <dx:ASPxButton ID="btnEdit" runat="server" Text="Open task" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ window.open('DocumentTask.aspx?TaskType=' + (document.getElementById('hdnTaskID').value.indexOf('T') == 0 &amp;&amp; document.getElementById('hdnTaskID').value.indexOf('TK') != 0 ? 'TO' : 'P') + '&amp;TID=' + encodeURIComponent(document.getElementById('hdnTaskID').value.replace('RS','TR').replace('RD','TK')), '_blank'); }" /></dx:ASPxButton>
    <dx:ASPxButton ID="btnCancel" runat="server" Text="OK" OnClick="btnCancel_Click" />
  </dx:ASPxRoundPanel>
  <asp:HiddenField ID="hdnTaskID" runat="server" />
  <asp:HiddenField ID="hdnMemberid" runat="server" />
  <asp:HiddenField ID="hdnSelectedIndex" runat="server" Value="0" />
</form>
</body>
</html>
