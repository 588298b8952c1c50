<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.logout" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Ends the session (logout.Page_Load) and goes back to the login page. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Logout</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server"><p><a href="Default.aspx">Login</a></p></form>
</body>
</html>
