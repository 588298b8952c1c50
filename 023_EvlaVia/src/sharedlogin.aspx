<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.SharedLogin" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The public entry of a shared link (tokenid): the recipient's details and/or the password the link asks for,
     checked by the page methods IsRequiredPwd, IsRequiredRecipient and CheckBothOptions (GetOptions tells which). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Shared link</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  // Open: the page methods check what the link asks for (GetOptions), then the link's page lists its documents
  function token() { return new URLSearchParams(location.search).get('tokenid') || ''; }
  function OpenLink() {
    var v = function (id) { return document.getElementById(id).value; }, remember = chkRemember.GetChecked();
    var open = function () { PageMethods.GenerateTokenWithPrefix(token(), function (r) { if (r == 'Y') location.href = 'sharedlink.aspx?tokenid=' + encodeURIComponent(token()); }); };
    PageMethods.GetOptions(token(), function (o) {
      var done = function (r) { if (r == 'T') open(); else alert(r); };
      if (o == 'TT') PageMethods.CheckBothOptions(v('txtName'), v('txtEmail'), v('txtCompany'), v('txtPassword'), remember, token(), done);
      else if (o == 'TF') PageMethods.IsRequiredRecipient(v('txtName'), v('txtEmail'), v('txtCompany'), remember, token(), done);
      else if (o == 'FT') PageMethods.IsRequiredPwd(v('txtPassword'), remember, token(), done);
      else open();
    });
  }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <div class="login">
    <p><dx:ASPxTextBox ID="txtName" runat="server" ClientVisible="false" NullText="Name" /></p>
    <p><dx:ASPxTextBox ID="txtEmail" runat="server" ClientVisible="false" NullText="E-mail" /></p>
    <p><dx:ASPxTextBox ID="txtCompany" runat="server" ClientVisible="false" NullText="Company" /></p>
    <p><dx:ASPxTextBox ID="txtPassword" runat="server" ClientVisible="false" NullText="Password" Password="true" OnPreRender="txtPassword_PreRender" /></p>
    <p><dx:ASPxCheckBox ID="chkRemember" runat="server" Text="Remember me" /></p>
    <p><dx:ASPxButton ID="btnLogin" runat="server" Text="Open" AutoPostBack="false" ClientSideEvents-Click="function(){OpenLink();}" /></p>
  </div>
</form>
</body>
</html>
