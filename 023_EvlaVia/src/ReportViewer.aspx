<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.ReportViewer" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.XtraReports.Web" TagPrefix="dxr" %>
<%-- A report (ReportViewer.aspx?reportName=<report or saved report id>&Param2=<values>): its rows in ASPxGridView_report, printed through ASPxGridViewExporter1 into the report the document viewer shows. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Report</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <%-- the page builds its report only on a post-back (the first GET checks the login): post the form back once --%>
  <% if (!IsPostBack) { %><script>document.addEventListener('DOMContentLoaded', function () { document.forms[0].submit(); });</script><% } %>
  <dxr:ASPxDocumentViewer ID="ASPxDocumentViewer1" runat="server" OnDataBinding="ASPxDocumentViewer1_DataBinding" />
  <dx:ASPxGridView ID="ASPxGridView_report" runat="server" />
  <dx:ASPxGridViewExporter ID="ASPxGridViewExporter1" runat="server" GridViewID="ASPxGridView_report" />
</form>
</body>
</html>
