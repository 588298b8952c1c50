<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.DocumentTask" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- DocumentTask (TaskType P personal, TO task out, TI task in; TID: the task, empty for a new one; FID/FNAME/ICON:
     the documents to attach): a task's properties, reminder, repeat, members, next action and notes, in their plainest
     working markup. Postback arguments: RefreshTaskNotes, RefreshTaskMembers, AddDocs::ids::names::icons,
     RemoveDocs::id::name, CheckOut::file::folder, UndoCheckOut##file##folder. A document checked out by another user
     offers Request check-in (RequestCheckIn.aspx in WinCheckInFile). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Task</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function HideProcessWindow() { }
  function OpenWindow(url, name) { window.open(url, name); }
  function CloseDocumentTasks() { if (window.parent && window.parent !== window && window.parent.RefreshTasks) window.parent.RefreshTasks(); else if (window.opener) window.close(); }
  function CloseDocTasks() { CloseDocumentTasks(); }
  function AddTaskNotes(taskId, userType, status, isNew) { OpenWindow('TaskNotes.aspx?TID=' + encodeURIComponent(taskId) + '&UType=' + userType + '&Status=' + status + '&New=' + isNew, 'TaskNotes'); }
  function UpdateNotes() { __doPostBack('', 'RefreshTaskNotes'); }
  function UpdateMembers() { __doPostBack('', 'RefreshTaskMembers'); }
  function EditFavourites() { OpenWindow('TaskMembers.aspx', 'TaskMembers'); }
  // a document checked out by someone else (CHECKEDOUT "CO"): ask its holder to check it in (a task for him)
  function RequestCheckIn(id, name) { WinCheckInFile.SetContentUrl('RequestCheckIn.aspx?FFID=' + encodeURIComponent(id) + '&FILENAME=' + encodeURIComponent(name)); WinCheckInFile.Show(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxRoundPanel ID="Pnl_TaskProperties" runat="server" HeaderText="Task" Visible="false">
    <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Task" />
    <asp:TextBox ID="TxtTaskDetails" runat="server" TextMode="MultiLine" />
    <asp:RequiredFieldValidator ID="ValidTaskDetails" runat="server" ControlToValidate="TxtTaskDetails" ErrorMessage="Enter the task." Display="None" />
    <asp:HiddenField ID="HdnTaskID" runat="server" /><asp:HiddenField ID="HdnTaskStatus" runat="server" />
    <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Due date" />
    <asp:RequiredFieldValidator ID="ValidDueDate" runat="server" Visible="false" />
    <asp:CompareValidator ID="CompareValidator1" runat="server" Visible="false" />
    <dx:ASPxDateEdit ID="DtDueDate" runat="server" EditFormat="DateTime" OnValueChanged="DtDueDate_DateChanged" />
    <dx:ASPxLabel ID="ASPxLabel4" runat="server" Text="Priority" />
    <dx:ASPxRadioButtonList ID="RBPriority" runat="server"><Items>
      <dx:ListEditItem Text="High" Value="H" /><dx:ListEditItem Text="Normal" Value="N" />
    </Items></dx:ASPxRadioButtonList>
    <dx:ASPxLabel ID="ASPxLabel5" runat="server" Text="Documents" />
    <dx:ASPxHyperLink ID="ASPxHyperLink1" runat="server" Text="Add documents" NavigateUrl="javascript:OpenWindow('DocumentBrowser.aspx', 'DocBrowser');" />
    <asp:Label ID="LblAssignedBy" runat="server" />
    <asp:UpdatePanel ID="UpdatePanel1" runat="server" UpdateMode="Conditional" OnUnload="UpdatePanel1_Unload"><ContentTemplate>
      <dx:ASPxDataView ID="DVDocs" runat="server"><ItemTemplate><span class="taskdoc"><%# Eval("FILENAME") %></span><asp:PlaceHolder runat="server" Visible='<%# "CO".Equals(Eval("CHECKEDOUT")) %>'>
        <a href="#" data-id='<%# HttpUtility.HtmlAttributeEncode(Eval("FILEID").ToString()) %>' data-name='<%# HttpUtility.HtmlAttributeEncode(Eval("FILENAME").ToString()) %>' onclick="RequestCheckIn(this.getAttribute('data-id'), this.getAttribute('data-name')); return false;">Request check-in</a></asp:PlaceHolder></ItemTemplate></dx:ASPxDataView>
      <asp:HiddenField ID="HdnFileIDs" runat="server" /><asp:HiddenField ID="HdnAddedFileNames" runat="server" /><asp:HiddenField ID="HdnRemovedFileNames" runat="server" />
    </ContentTemplate></asp:UpdatePanel>
  </dx:ASPxRoundPanel>
  <asp:UpdatePanel ID="UpdatePanel2" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxRoundPanel ID="Pnl_Reminder" runat="server" HeaderText="Reminder" Visible="false">
      <dx:ASPxCheckBox ID="ChkReminder" runat="server" Text="Remind me" AutoPostBack="true" OnCheckedChanged="ChkReminder_CheckedChanged" />
      <dx:ASPxLabel ID="ASPxLabel6" runat="server" Text="Date" />
      <asp:RequiredFieldValidator ID="ValidRemindDate" runat="server" Visible="false" />
      <asp:CompareValidator ID="ValidCompRemindDate" runat="server" Visible="false" />
      <dx:ASPxDateEdit ID="DtRemindDate" runat="server" />
      <dx:ASPxLabel ID="ASPxLabel7" runat="server" Text="Time" />
      <dx:ASPxTimeEdit ID="DtRemindTime" runat="server" />
      <dx:ASPxDateEdit ID="DtDueDateComp" runat="server" ClientVisible="false" />
    </dx:ASPxRoundPanel>
  </ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="UpdatePanel3" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxRoundPanel ID="Pnl_TaskPattern" runat="server" HeaderText="Repeat" Visible="false">
      <dx:ASPxCheckBox ID="ChkRepeatTask" runat="server" Text="Repeat task" AutoPostBack="true" OnCheckedChanged="ChkRepeatTask_CheckedChanged" />
      <dx:ASPxRadioButtonList ID="RBRepeatPeriod" runat="server"><Items>
        <dx:ListEditItem Text="Daily" Value="D" /><dx:ListEditItem Text="Weekly" Value="W" /><dx:ListEditItem Text="Monthly" Value="M" /><dx:ListEditItem Text="Yearly" Value="Y" />
      </Items></dx:ASPxRadioButtonList>
    </dx:ASPxRoundPanel>
  </ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="UpdatePanel4" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxRoundPanel ID="Pnl_TaskAllocation" runat="server" HeaderText="Assign to" Visible="false">
      <dx:ASPxRadioButtonList ID="RBUserGroup" runat="server" AutoPostBack="true" OnSelectedIndexChanged="RBUserGroup_SelectedIndexChanged" Value="A"><Items>
        <dx:ListEditItem Text="All users" Value="A" /><dx:ListEditItem Text="Favourites" Value="F" />
      </Items></dx:ASPxRadioButtonList>
      <asp:LinkButton ID="LnkEditFavourites" runat="server" Text="Edit favourites" Visible="false" OnClientClick="EditFavourites(); return false;" />
      <asp:ListBox ID="LstUsers" runat="server" SelectionMode="Single" />
      <dx:ASPxButton ID="BtnAddAllUser" runat="server" Text="&gt;&gt;" CausesValidation="false" OnClick="BtnAddAllUser_Click" />
      <dx:ASPxButton ID="BtnAddUser" runat="server" Text="&gt;" CausesValidation="false" OnClick="BtnAddUser_Click" />
      <dx:ASPxButton ID="BtnRemoveUser" runat="server" Text="&lt;" CausesValidation="false" OnClick="BtnRemoveUser_Click" />
      <dx:ASPxButton ID="BtnRemoveAllUser" runat="server" Text="&lt;&lt;" CausesValidation="false" OnClick="BtnRemoveAllUser_Click" />
      <asp:ListBox ID="LstSelectedUsers" runat="server" SelectionMode="Single" />
    </dx:ASPxRoundPanel>
  </ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="UpdatePanel5" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxRoundPanel ID="Pnl_NextAction" runat="server" HeaderText="Next action" Visible="false">
      <dx:ASPxCheckBox ID="ChkMarkDone" runat="server" Text="Mark done" AutoPostBack="true" OnCheckedChanged="ChkMarkDone_CheckedChanged" />
      <dx:ASPxCheckBox ID="ChkForwardTo" runat="server" Text="Forward to" AutoPostBack="true" OnCheckedChanged="ChkForwardTo_CheckedChanged" />
      <asp:RequiredFieldValidator ID="ValidForwardUser" runat="server" ControlToValidate="DDLForwardToUsers" Enabled="false" Display="None" ErrorMessage="Choose a user." />
      <asp:DropDownList ID="DDLForwardToUsers" runat="server" Enabled="false" />
      <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Notes" />
      <asp:TextBox ID="TxtForwardingNotes" runat="server" TextMode="MultiLine" Enabled="false" />
    </dx:ASPxRoundPanel>
  </ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="UpdatePanel6" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxRoundPanel ID="Pnl_Notes" runat="server" HeaderText="Notes" Visible="false">
      <dx:ASPxGridView ID="GrdNotes" runat="server" KeyFieldName="NOTEID" AutoGenerateColumns="false"><Columns>
        <dx:GridViewDataTextColumn FieldName="NOTE" Caption="Note" />
        <dx:GridViewDataTextColumn FieldName="USERNAME" Caption="By" />
        <dx:GridViewDataTextColumn FieldName="NOTEDATE" Caption="Date" />
      </Columns></dx:ASPxGridView>
    </dx:ASPxRoundPanel>
  </ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="UpdatePanel7" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxButton ID="BtnAddNotes" runat="server" Text="Add notes" CausesValidation="false" OnClick="BtnAddNotes_Click" />
    <dx:ASPxCheckBox ID="ChkMarkDonePersonal" runat="server" Text="Mark done" />
  </ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="UpdatePanel8" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxButton ID="BtnSave" runat="server" Text="Save" OnClick="BtnSave_Click" />
    <dx:ASPxButton ID="BtnCancel" runat="server" Text="Cancel" AutoPostBack="false" CausesValidation="false"><ClientSideEvents Click="function(s,e){ CloseDocumentTasks(); }" /></dx:ASPxButton>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPopupMenu ID="ContextMenuDocs" runat="server"><Items><dx:MenuItem Name="Remove" Text="Remove" /><dx:MenuItem Name="CheckOut" Text="Check out" /><dx:MenuItem Name="UndoCheckOut" Text="Undo check out" /></Items></dx:ASPxPopupMenu>
  <asp:ValidationSummary ID="ValidSummary" runat="server" ShowMessageBox="true" ShowSummary="false" />
  <dx:ASPxPopupControl ID="WinTaskNotes" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinTaskMembers" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl4" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinCheckInFile" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl1" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl2" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
