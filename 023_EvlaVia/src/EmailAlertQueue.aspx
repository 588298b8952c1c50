<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.EmailAlertQueue" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web.ASPxHtmlEditor" TagPrefix="dxhe" %>
<%-- The e-mail alerts that could not be sent (the queue of ADDEMAILALERTQUEUE): listed, exported (mnuExporter), deleted up to a date ("DeleteEmail##"); a row's body is shown in GeneralWindowEmailBody. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>E-mail queue</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxGridViewExporter ID="exporter" runat="server" GridViewID="GrdMain" />
  <dx:ASPxLoadingPanel ID="lpShared" runat="server" />
  <asp:UpdatePanel ID="UPMainTabs" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Delete up to" />
  <dx:ASPxDateEdit ID="dtDelete" runat="server" />
  <dx:ASPxButton ID="btnDelete" runat="server" Text="Delete" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','DeleteEmail##'+document.getElementById('dtDelete').value);}" />
  <asp:UpdatePanel ID="UpdatePanel1" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxMenu ID="mnuExporter" runat="server" OnItemClick="mnuExporter_ItemClick"><Items><dx:MenuItem Text="Export"><Items><dx:MenuItem Name="TIPDF" Text="PDF" /><dx:MenuItem Name="TIXLS" Text="XLS" /><dx:MenuItem Name="TIXLSX" Text="XLSX" /><dx:MenuItem Name="TIRTF" Text="RTF" /><dx:MenuItem Name="TICSV" Text="CSV" /></Items></dx:MenuItem></Items></dx:ASPxMenu>
  <dx:ASPxGridView ID="GrdMain" runat="server" OnHtmlDataCellPrepared="GrdMain_HtmlDataCellPrepared" OnDataBinding="GrdMain_DataBinding" OnDataBound="GrdMain_DataBound" />
  <dx:ASPxButton ID="ASPxButton1" runat="server" Text="Close" AutoPostBack="false" />
  <dx:ASPxPopupControl ID="GeneralWindowEmailBody" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl18" runat="server"><dxhe:ASPxHtmlEditor ID="heEmail" runat="server" /></dx:PopupControlContentControl></dx:ASPxPopupControl>
</form>
</body>
</html>
