<%@ Page Language="C#" MasterPageFile="eFormMain1.Master" AutoEventWireup="true" Inherits="e_Forms.eFormHome" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The e-forms (eFormHome, WEBEFORM_GETEFORMLIST): post-backs "Edit##<id>", "Share##<id>" (the public link, QR and
     embed codes), "Duplicate##", "Delete##", categories; its redirects to Designer, Forms, Submission and Analytics
     name pages that exist nowhere (kept as written). --%>
<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="server"></asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <asp:UpdatePanel ID="idNewForm_UpdPanel" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxGridView ID="idGrid_Form" runat="server" KeyFieldName="EFORMID" OnDataBinding="idGrid_Form_DataBinding">
      <Columns><dx:GridViewDataTextColumn FieldName="EFORMNAME" Caption="Form" /><dx:GridViewDataTextColumn FieldName="EFORMID" Caption="Id" /></Columns>
    </dx:ASPxGridView>
  </ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="idNewForm_Container" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="idCatPanel" runat="server" UpdateMode="Conditional"><ContentTemplate><select id="idCat_DropDown" runat="server"></select></ContentTemplate></asp:UpdatePanel>
  <asp:Localize ID="lcsubmit" runat="server" Text="Save" /> <asp:Localize ID="lcCancel" runat="server" Text="Cancel" />
  <asp:UpdatePanel ID="upPnlShareCode" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <a href="<%= PublicLink %>"><%= PublicLink %></a>
    <div id="divQRCode" runat="server"></div>
  </ContentTemplate></asp:UpdatePanel>
</asp:Content>
