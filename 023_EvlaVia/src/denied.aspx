<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.denied" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The page shown when the user may not open a page (denied.Page_Load). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Access denied</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server"><p>Access denied.</p></form>
</body>
</html>
