<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.ShowReport" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.XtraCharts.Web" TagPrefix="dxc" %>
<%-- The workflow reports (ShowReport.aspx?reportName=AReport1|AReport2|AReport3|PReport1|PReport2|PReport3): a period,
     workflow, step and user, the report's grid (WF_REPORTS) and charts; export to PDF. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Workflow report</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Period" />
  <dx:ASPxComboBox ID="cmbTimePeriod" runat="server" AutoPostBack="true" SelectedIndex="3" OnSelectedIndexChanged="cmbTimePeriod_SelectedIndexChanged"><Items><dx:ListEditItem Text="Last Week" Value="Last Week" /><dx:ListEditItem Text="15 Days" Value="15 Days" /><dx:ListEditItem Text="Last Month" Value="Last Month" /><dx:ListEditItem Text="6 Month" Value="6 Month" /><dx:ListEditItem Text="Last Year" Value="Last Year" /></Items></dx:ASPxComboBox>
  <dx:ASPxLabel ID="StWfName" runat="server" Text="Workflow" />
  <dx:ASPxComboBox ID="cmbWorkFlow" runat="server" AutoPostBack="true" OnSelectedIndexChanged="cmbWorkFlow_SelectedIndexChanged" />
  <dx:ASPxGridLookup ID="GridLookupStep" runat="server" AutoPostBack="true" KeyFieldName="STEPID" TextFormatString="{0}" OnValueChanged="GridLookupStep_TextChanged"><Columns><dx:GridViewDataColumn FieldName="STEPNAME" Caption="Step" /><dx:GridViewDataColumn FieldName="WFNAME" Caption="Workflow" /></Columns></dx:ASPxGridLookup>
  <dx:ASPxGridLookup ID="GridLookup" runat="server" AutoPostBack="true" OnDataBinding="GridLookup_DataBinding" OnValueChanged="GridLookup_TextChanged" />
  <dx:ASPxButton ID="btnExport" runat="server" Text="Export" OnClick="btnExport_Click" />
  <dxc:WebChartControl ID="WebChartControl1" runat="server" />
  <dxc:WebChartControl ID="WebChartControl2" runat="server" />
  <dx:ASPxGridView ID="datagridview" runat="server" AutoGenerateColumns="true" />
  <dx:ASPxGridView ID="datagridview1" runat="server" AutoGenerateColumns="true" />
  <dx:ASPxGridViewExporter ID="ASPxGridViewExporter1" runat="server" GridViewID="datagridview" />
  <dx:ASPxGridViewExporter ID="ASPxGridViewExporter2" runat="server" />
</form>
</body>
</html>
