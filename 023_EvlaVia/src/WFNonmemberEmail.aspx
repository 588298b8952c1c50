<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFNonmemberEmail" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The e-mail addresses of people outside the suite that a transition notifies (WFNonmemberEmail.aspx?EMAIL=<addresses>):
     OK hands the edited list back to the transition page (ADDNOTIFYTONONMEMBER). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Non-member e-mail</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function btnOK_Click(s, e) {
    var v = document.getElementById('txtEmail').value;
    document.getElementById('hdnEmail').value = v;
    if (window.parent && window.parent !== window && window.parent.SetNonmemberEmail) window.parent.SetNonmemberEmail(v);
  }
  function btnClose_Click(s, e) { if (window.parent && window.parent !== window && window.parent.HideProcessWindow) { window.parent.HideProcessWindow(); if (parent._GeneralWindowNoRefresh) parent._GeneralWindowNoRefresh.Hide(); } else window.close(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="E-mail addresses (separated by ;)" />
  <dx:ASPxMemo ID="txtEmail" runat="server" Rows="5" />
  <asp:HiddenField ID="hdnEmail" runat="server" />
  <dx:ASPxButton ID="btnOK" runat="server" Text="OK" AutoPostBack="false"><ClientSideEvents Click="btnOK_Click" /></dx:ASPxButton>
  <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false"><ClientSideEvents Click="btnClose_Click" /></dx:ASPxButton>
</form>
</body>
</html>
