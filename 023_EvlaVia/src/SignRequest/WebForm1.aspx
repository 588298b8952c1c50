<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.SignRequest.WebForm1" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The outside signer's page (SignRequest/WebForm1.aspx?tokenid=<request>&subtokenid=<recipient>, no login): who
     asks, the message and the documents; Open posts back "LOGIN♠" with the password (ASPxTextBox1) when the request
     asks for one (and the signer's device), and the page then loads the signing (loadsignhtml: Sign.html, the signing
     pad) or says the password is wrong. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Signature request</title><link rel="stylesheet" href="../css/site.css" />
<script type="text/javascript">
  // called by the script block the page writes at the form's start, before the container is there
  function loadsignhtml(url) {
    function load() { document.getElementById('maincontainer').innerHTML = '<iframe src="' + url + '" style="width:100%;height:90vh"></iframe>'; }
    if (document.readyState == 'loading') document.addEventListener('DOMContentLoaded', load); else load();
  }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <div id="maincontainer" runat="server">
    <p><span id="RecpName" runat="server"></span> <span id="username" runat="server"></span> asks you to sign:</p>
    <ul id="docnames" runat="server"></ul>
    <div id="divMessage" runat="server"><asp:TextBox ID="_message1" runat="server" TextMode="MultiLine" ReadOnly="true" /></div>
    <div id="divpswd" runat="server">Password <dx:ASPxTextBox ID="ASPxTextBox1" runat="server" Password="true" OnPreRender="txtPassword_PreRender" /></div>
    <button id="btnLogin" runat="server" type="button" onclick="__doPostBack('','LOGIN♠'+navigator.userAgent)">Open</button>
    <div id="idSignReqnotsup" runat="server" style="display:none">This browser cannot sign.</div>
  </div>
  <div id="compfooter" runat="server">{0}</div>
</form>
</body>
</html>
