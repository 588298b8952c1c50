<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.web_Digi_Sign.Success_WebSign" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The end page of a web signing (Success_WebSign.aspx?status=&tokenid=): signed or cancelled. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Signing</title><link rel="stylesheet" href="../css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <div id="idSignDocDone" runat="server"></div>
  <div id="idSignDocCancelled" runat="server"></div>
  <div id="compfooter" runat="server"></div>
</form>
</body>
</html>
