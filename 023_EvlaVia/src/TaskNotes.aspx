<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.TaskNotes" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- TaskNotes (TID: the task, UType: O the owner writes, M the assignee): the task's notes and a new one. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Task notes</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function HideProcessWindow() { }
  function CloseNotes() { if (window.opener) window.close(); }
  if (!window.parent.UpdateNotes) window.parent.UpdateNotes = function () { if (window.opener && window.opener.UpdateNotes) window.opener.UpdateNotes(); };
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPNotes" runat="server"><ContentTemplate>
    <dx:ASPxGridView ID="GrdNotes" runat="server" KeyFieldName="NOTEID" AutoGenerateColumns="false"><Columns>
      <dx:GridViewDataTextColumn FieldName="NOTE" Caption="Note" />
      <dx:GridViewDataTextColumn FieldName="USERNAME" Caption="By" />
      <dx:GridViewDataTextColumn FieldName="NOTEDATE" Caption="Date" />
    </Columns></dx:ASPxGridView>
    <asp:TextBox ID="TxtNewNotes" runat="server" TextMode="MultiLine" />
    <asp:RequiredFieldValidator ID="ValidNotes1" runat="server" ControlToValidate="TxtNewNotes" ErrorMessage="Enter the note." Display="Dynamic" />
    <dx:ASPxButton ID="BtnSave" runat="server" Text="Save" OnClick="BtnSave_Click" />
    <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false" CausesValidation="false"><ClientSideEvents Click="function(s,e){ CloseNotes(); }" /></dx:ASPxButton>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
