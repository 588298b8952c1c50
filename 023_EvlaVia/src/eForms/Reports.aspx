<%@ Page Language="C#" MasterPageFile="eFormMain1.Master" AutoEventWireup="true" Inherits="EvlaVia.eForms.Reports" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The e-forms' reports list (idGrid_Report, the forms in cmbForms). Needs the WEBEFORM_* procedures, absent from the database scripts. --%>
<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="server"></asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <asp:UpdatePanel ID="idReport_UpdPanel" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <select id="cmbForms" runat="server"></select>
  <dx:ASPxGridView ID="idGrid_Report" runat="server" OnDataBinding="idGrid_Report_DataBinding" />
  <asp:UpdatePanel ID="idNewReport_Container" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <select id="idFormName" runat="server"></select>
  <asp:Localize ID="lcsubmit" runat="server" />
  <asp:Localize ID="lcCancel" runat="server" />
  <asp:UpdatePanel ID="upPnlShareCode" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <div id="divQRCode" runat="server"></div>
</asp:Content>
