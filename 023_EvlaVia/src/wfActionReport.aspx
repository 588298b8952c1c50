<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.wfActionReport" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.XtraCharts.Web" TagPrefix="dxc" %>
<%-- The actions taken in a workflow instance (wfActionReport.aspx?INSTANCEID=<id>&FILEID=<file>&FILENAME=<name>):
     per step, who took which transition, and a chart of the transitions taken; export to PDF. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Workflow actions</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxLabel ID="lblDocuments" runat="server" Text="Documents" /> <dx:ASPxLabel ID="lblFileName" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Workflow" /> <dx:ASPxComboBox ID="cmbWF" runat="server" AutoPostBack="true" OnSelectedIndexChanged="cmbWF_SelectedIndexChanged" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Step" /> <dx:ASPxComboBox ID="cmbStep" runat="server" AutoPostBack="true" OnSelectedIndexChanged="cmbStep_SelectedIndexChanged" />
  <dx:ASPxButton ID="btnExport" runat="server" Text="Export" OnClick="btnExport_Click" />
  <dxc:WebChartControl ID="WebChartControl1" runat="server" />
  <dx:ASPxGridView ID="datagridview" runat="server" AutoGenerateColumns="true" OnDataBinding="datagridview_DataBinding" />
  <dx:ASPxGridViewExporter ID="ASPxGridViewExporter1" runat="server" />
</form>
</body>
</html>
