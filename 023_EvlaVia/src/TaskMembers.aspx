<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.TaskMembers" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- TaskMembers: the user's favourite task members (all users on the left, the members on the right); OK saves them. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Task members</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  if (!window.parent.UpdateMembers) window.parent.UpdateMembers = function () { if (window.opener && window.opener.UpdateMembers) window.opener.UpdateMembers(); if (window.opener) window.close(); };
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPNotes" runat="server"><ContentTemplate>
    <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Users" />
    <asp:ListBox ID="LstUsers" runat="server" SelectionMode="Single" />
    <dx:ASPxButton ID="BtnAddUser" runat="server" Text="&gt;" OnClick="BtnAddUser_Click" />
    <dx:ASPxButton ID="BtnRemoveUser" runat="server" Text="&lt;" OnClick="BtnRemoveUser_Click" />
    <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Members" />
    <asp:ListBox ID="LstSelectedUsers" runat="server" SelectionMode="Single" />
    <dx:ASPxButton ID="BtnOK" runat="server" Text="OK" OnClick="BtnOK_Click" />
    <dx:ASPxButton ID="BtnCancel" runat="server" Text="Cancel" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ if (window.opener) window.close(); }" /></dx:ASPxButton>
  </ContentTemplate></asp:UpdatePanel>
</form>
</body>
</html>
