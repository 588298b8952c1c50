<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFPwdMsg" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- A transition that asks for a comment (WFPwdMsg.aspx?MODE=COMMENT) or for the user's password (any other MODE):
     the post-back "USER_OK_CLICK" checks the password and answers the step page (parent.closePasswordForm). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Confirm</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function btnok_user_Click(s, e) { __doPostBack('', 'USER_OK_CLICK'); }
  function btnCancel_Click(s, e) { if (window.parent && window.parent !== window && window.parent.HideProcessWindow) { window.parent.HideProcessWindow(); if (parent._GeneralWindowNoRefresh) parent._GeneralWindowNoRefresh.Hide(); } else window.close(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxPanel ID="pnlMsg" runat="server">
    <dx:ASPxLabel ID="lblComment" runat="server" Text="Comment" />
    <dx:ASPxMemo ID="txtComment" runat="server" />
    <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false"><ClientSideEvents Click="btnCancel_Click" /></dx:ASPxButton>
    <dx:ASPxButton ID="btnOk" runat="server" Text="OK" AutoPostBack="false" />
  </dx:ASPxPanel>
  <dx:ASPxPanel ID="pnlUser" runat="server">
    <dx:PanelContent ID="PanelContent1" runat="server">
      <dx:ASPxLabel ID="lblPwd" runat="server" Text="Password" />
      <dx:ASPxTextBox ID="txtPwd" runat="server" Password="true" />
      <dx:ASPxButton ID="btnCancel_user" runat="server" Text="Cancel" AutoPostBack="false"><ClientSideEvents Click="btnCancel_Click" /></dx:ASPxButton>
      <dx:ASPxButton ID="btnok_user" runat="server" Text="OK" AutoPostBack="false"><ClientSideEvents Click="btnok_user_Click" /></dx:ASPxButton>
    </dx:PanelContent>
  </dx:ASPxPanel>
</form>
</body>
</html>
