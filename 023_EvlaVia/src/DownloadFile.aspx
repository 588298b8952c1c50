<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.DownloadFile" %>
<%-- DownloadFile: sends a document (FLID, EVENT) as an attachment; its only control is the form. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>DownloadFile</title></head>
<body><form id="form1" runat="server"></form></body>
</html>
