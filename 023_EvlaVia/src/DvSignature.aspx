<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.DvSignature" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The signature page's layout (login required): its tabs, the drawing canvas (thumbcanvas: drawn with the mouse or a
     finger, "Clear" empties it), title and message, the private message and access code windows (OK keeps the text,
     Cancel empties it; each closes its window). The page has no server methods; nothing in the code opens it. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Signature</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function StartDrawing() {
    var c = document.getElementById('cnvSignature'), g = c.getContext('2d'), down = false;
    g.lineWidth = 2; g.lineCap = 'round';
    function at(e) { var r = c.getBoundingClientRect(); return [e.clientX - r.left, e.clientY - r.top]; }
    c.onpointerdown = function (e) { down = true; var p = at(e); g.beginPath(); g.moveTo(p[0], p[1]); };
    c.onpointermove = function (e) { if (down) { var p = at(e); g.lineTo(p[0], p[1]); g.stroke(); } };
    c.onpointerup = c.onpointerleave = function () { down = false; };
  }
  function ClearDrawing() { var c = document.getElementById('cnvSignature'); c.getContext('2d').clearRect(0, 0, c.width, c.height); }
  function CloseWindow(popup, memo, keep) { if (!keep) memo.SetText(''); popup.Hide(); }
  window.addEventListener('load', StartDrawing);
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <asp:UpdatePanel ID="UpdateTab" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPageControl ID="pgCtrltabsign1" runat="server" />
  <div id="thumbcanvas" runat="server"><canvas id="cnvSignature" width="400" height="120" style="border:1px solid #888;touch-action:none"></canvas></div>
  <button type="button" onclick="ClearDrawing();">Clear</button>
  <dx:ASPxTextBox ID="txtPtitle" runat="server" />
  <dx:ASPxMemo ID="txtMessage" runat="server" />
  <button type="button" onclick="privateMsg.Show();">Private message</button>
  <button type="button" onclick="accessCode.Show();">Access code</button>
  <dx:ASPxPopupControl ID="privateMsg" runat="server"><dx:PopupControlContentControl ID="popupElements" runat="server">
    <dx:ASPxMemo ID="memoprivateMsg" runat="server" />
    <dx:ASPxButton ID="btnpvtMsgok" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(s, e) { CloseWindow(privateMsg, memoprivateMsg, true); }" />
    <dx:ASPxButton ID="btnpvtMsgcancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(s, e) { CloseWindow(privateMsg, memoprivateMsg, false); }" />
  </dx:PopupControlContentControl></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="accessCode" runat="server">
    <dx:ASPxMemo ID="memoaccessCode" runat="server" />
    <dx:ASPxButton ID="btnaccCodeok" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(s, e) { CloseWindow(accessCode, memoaccessCode, true); }" />
    <dx:ASPxButton ID="btnaccCodecancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(s, e) { CloseWindow(accessCode, memoaccessCode, false); }" />
  </dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server" />
  <asp:HiddenField ID="HdnFileIDs" runat="server" />
</form>
</body>
</html>
