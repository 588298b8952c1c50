<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.SignRequest.Success" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The outside signer's end page (Success.aspx?tokenid=&subtokenid=&nextrecp=...): signed, sent on to the next recipient, cancelled, completed, already signed or expired; cbMain's callback makes the signing certificate. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Signature request</title><link rel="stylesheet" href="../css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <dx:ASPxCallback ID="cbMain" runat="server" OnCallback="cbMain_Callback" />
  <div id="idSuccess" runat="server"></div>
  <div id="NextRecptxt" runat="server"></div>
  <table id="myTable3" runat="server"><tr><td></td></tr></table>
  <div id="idErrormsg" runat="server"></div>
  <asp:Localize ID="Localize2" runat="server" />
  <div id="idCancelMsg" runat="server"></div>
  <div id="idCompletedMsg" runat="server"></div>
  <div id="idAlreadySigned" runat="server"></div>
  <div id="Span1" runat="server"></div>
  <table id="mytable2" runat="server"><tr><td></td></tr></table>
  <div id="idExpired" runat="server"></div>
  <div id="idSignReqSent" runat="server"></div>
  <div id="idSignReqCancelled" runat="server"></div>
  <div id="idSignProcessCompleted" runat="server"></div>
  <table id="myTable1" runat="server"><tr><td></td></tr></table>
  <div id="compfooter" runat="server"></div>
</form>
</body>
</html>
