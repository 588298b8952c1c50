<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.SignRequest.Success" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The outside signer's end page (Success.aspx?tokenid=&subtokenid=&nextrecp=...): signed, sent on to the next recipient, cancelled, completed, already signed or expired; cbMain's callback makes the signing certificate. The
     page shows the message its code turns on (each starts hidden). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Signature request</title><link rel="stylesheet" href="../css/site.css" />
<script type="text/javascript">
  // cbMain's result is the file the callback wrote under the site's Temp folder (SignRequest/Temp under Mono): its address is downloaded
  function Downloaded(s, e) {
    if (!e.result) return;
    var t = document.createElement('textarea'); t.innerHTML = e.result;
    var p = t.value.replace(/\u2660/g, '&').replace(/[\\\/]+/g, '/'), i = p.lastIndexOf('/Temp/'), a = document.createElement('a');
    a.href = (p.substr(i - 12, 12) == '/SignRequest' ? '' : '../') + p.substr(i + 1).split('/').map(encodeURIComponent).join('/');
    a.download = ''; document.body.appendChild(a); a.click();
  }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxCallback ID="cbMain" runat="server" OnCallback="cbMain_Callback" ClientSideEvents-CallbackComplete="function(s,e){Downloaded(s,e);}" />
  <div id="idSuccess" runat="server" style="display:none">You have signed. <span id="NextRecptxt" runat="server">The request goes on to {nextsigner}.</span></div>
  <table id="myTable3" runat="server"><tr><td></td></tr></table>
  <div id="idErrormsg" runat="server" style="display:none">The documents could not be signed.</div>
  <asp:Localize ID="Localize2" runat="server" />
  <div id="idCancelMsg" runat="server" style="display:none">The sender has cancelled this request.</div>
  <div id="idCompletedMsg" runat="server" style="display:none">The signing is complete.</div>
  <div id="idAlreadySigned" runat="server" style="display:none">You have already signed these documents.</div>
  <div id="Span1" runat="server"></div>
  <table id="mytable2" runat="server"><tr><td></td></tr></table>
  <div id="idExpired" runat="server" style="display:none">This request has expired or does not exist.</div>
  <div id="idSignReqSent" runat="server" style="display:none">The signature request has been sent.</div>
  <div id="idSignReqCancelled" runat="server" style="display:none">The signature request has been cancelled.</div>
  <div id="idSignProcessCompleted" runat="server" style="display:none">Everyone has signed: the signing is complete.
    <input type="button" id="btnDownload" value="Download" onclick="cbMain.PerformCallback('DownloadZipFile##1##' + navigator.userAgent)" />
    <input type="button" id="btnDownloadCert" value="Download with the signing certificate" onclick="cbMain.PerformCallback('DownloadZipFile##2##' + navigator.userAgent)" /></div>
  <table id="myTable1" runat="server"><tr><td></td></tr></table>
  <div id="compfooter" runat="server">{0}</div>
</form>
</body>
</html>
