<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.RequestCheckIn" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- RequestCheckIn: asks the user who holds a checked-out document for it back (a task); "Send" posts the argument "Add". --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>RequestCheckIn</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  // Cancel, and Send once the task is made: closes the task page's WinCheckInFile
  function btnCancel_Click() { if (parent != window && parent.WinCheckInFile) parent.WinCheckInFile.Hide(); else if (window.opener) window.close(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="upCheckIn" runat="server"><ContentTemplate>
    <dx:ASPxLabel ID="lbl1" runat="server" Text="Checked out by" />
    <dx:ASPxLabel ID="lblTask" runat="server" Text="Task" />
    <asp:TextBox ID="txtTask" runat="server" TextMode="MultiLine" />
    <dx:ASPxLabel ID="lblDocument" runat="server" Text="Document" />
    <dx:ASPxLabel ID="lblDocumentLabel" runat="server" />
    <dx:ASPxLabel ID="lblDueDate" runat="server" Text="Due date" />
    <dx:ASPxDateEdit ID="dtDueDate" runat="server" />
    <dx:ASPxLabel ID="lblPriority" runat="server" Text="Priority" />
    <dx:ASPxRadioButtonList ID="rdPriority" runat="server"><Items>
      <dx:ListEditItem Text="High" Value="H" /><dx:ListEditItem Text="Normal" Value="N" />
    </Items></dx:ASPxRadioButtonList>
    <dx:ASPxButton ID="btnSend" runat="server" Text="Send" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ __doPostBack('', 'Add'); }" /></dx:ASPxButton>
    <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ btnCancel_Click(); }" />
  </ContentTemplate></asp:UpdatePanel>
</form>
</body>
</html>
