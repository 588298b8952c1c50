<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.eForms.ReportView" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- An e-form report (eForms/ReportView.aspx?id=<report, encrypted>): the submissions in a grid with a filter by
     submission date or by a column's value (post-backs "<value>##<column>"), export by the menu (PDF, XLS, XLSX, RTF,
     CSV). The report id is decrypted with the placeholder keys. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>E-form report</title><link rel="stylesheet" href="../css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxGridViewExporter ID="exporter" runat="server" GridViewID="grdReportData" />
  <div id="idDivReportData" runat="server">
    <asp:UpdatePanel ID="upPnlAutoFilter" runat="server" UpdateMode="Conditional"><ContentTemplate>
      <span id="lblRptName" runat="server"></span> <span id="lblRptDescription" runat="server"></span>
      <select id="cmbAutoFilter" runat="server"></select>
    </ContentTemplate></asp:UpdatePanel>
    <dx:ASPxMenu ID="mnuExporter" runat="server" OnItemClick="mnuExporter_ItemClick"><Items>
      <dx:MenuItem Name="TIPDF" Text="PDF" /><dx:MenuItem Name="TIXLS" Text="XLS" /><dx:MenuItem Name="TIXLSX" Text="XLSX" /><dx:MenuItem Name="TIRTF" Text="RTF" /><dx:MenuItem Name="TICSV" Text="CSV" />
    </Items></dx:ASPxMenu>
    <asp:UpdatePanel ID="UpdatePanel1" runat="server" UpdateMode="Conditional"><ContentTemplate>
      <dx:ASPxGridView ID="grdReportData" runat="server" AutoGenerateColumns="true" OnDataBinding="grdReportData_DataBinding" />
    </ContentTemplate></asp:UpdatePanel>
  </div>
  <p id="idMessage" class="message"></p>
  <script type="text/javascript">
    // the page's start-up calls: the report's quick filters by a column's value (AUTOFILTERDATA), which this plain
    // page does not offer, and the message for an id that names no report
    function FormControls(autoFilters) { }
    function ShowSharelinkMessage() { document.getElementById('idMessage').textContent = 'The report was not found.'; }
  </script>
</form>
</body>
</html>
