<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.SignRequest.SignRequest" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- An empty page of the signature requests (its code-behind does nothing on load). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Signature request</title><link rel="stylesheet" href="../css/site.css" /></head>
<body>
<form id="form1" runat="server">
</form>
</body>
</html>
