<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.web_DigitalSign_sr" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The web signing's page methods (DigitalSign_svc.aspx/ExecuteSignature, GetUserData); it shows nothing itself. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Signing</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
</form>
</body>
</html>
