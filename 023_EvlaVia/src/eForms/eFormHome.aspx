<%@ Page Language="C#" MasterPageFile="eFormMain1.Master" AutoEventWireup="true" Inherits="e_Forms.eFormHome" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The e-forms (eFormHome, WEBEFORM_GETEFORMLIST): post-backs "Edit##<id>", "Share##<id>" (the public link, QR and
     embed codes), "Duplicate##", "Delete##", categories; Edit and a new form open the designer (WebForm2), Duplicate and
     Delete return to this list; Submission and Analytics name pages that exist nowhere (kept as written). --%>
<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="server"></asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <asp:UpdatePanel ID="idNewForm_UpdPanel" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxGridView ID="idGrid_Form" runat="server" KeyFieldName="EFORMID" OnDataBinding="idGrid_Form_DataBinding">
      <Columns><dx:GridViewDataTextColumn FieldName="EFORMNAME" Caption="Form" /><dx:GridViewDataTextColumn FieldName="EFORMID" Caption="Id" /></Columns>
    </dx:ASPxGridView>
  </ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="idNewForm_Container" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:UpdatePanel ID="idCatPanel" runat="server" UpdateMode="Conditional"><ContentTemplate>Category of a new form <select id="idCat_DropDown" runat="server"></select></ContentTemplate></asp:UpdatePanel>
  <asp:Localize ID="lcsubmit" runat="server" Text="Save" /> <asp:Localize ID="lcCancel" runat="server" Text="Cancel" />
  <asp:UpdatePanel ID="upPnlShareCode" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <a href="<%= PublicLink %>"><%= PublicLink %></a>
    <div id="divQRCode" runat="server"></div><img alt="" src="<%= QRCode %>" />
  </ContentTemplate></asp:UpdatePanel>
  <%-- plainest client script: a new form (name, description, the category chosen above), a category added or
       deleted, and each row's actions, posted as the code-behind reads them --%>
  <p>Name <input type="text" id="txtFormName" /> Description <input type="text" id="txtFormDesc" />
    <input type="button" id="btnNewForm" value="New form" onclick="NewForm()" /></p>
  <p>Category <input type="text" id="txtCategory" /> <input type="button" id="btnAddCategory" value="Add category" onclick="AddCategory()" />
    <input type="button" id="btnDeleteCategory" value="Delete category" onclick="DeleteCategory()" /></p>
  <p id="idMessage" class="message"></p>
  <script type="text/javascript">
    function val(id) { return document.getElementById(id).value; }
    function catList() { return document.getElementById('<%= idCat_DropDown.ClientID %>'); }
    function NewForm() { __doPostBack('', 'NAMEDESC\u2660' + val('txtFormName') + '\u2660' + val('txtFormDesc')); }
    function AddCategory() { __doPostBack('', 'CATEGORY\u2660\u2660' + val('txtCategory') + '\u26600'); }
    function DeleteCategory() { var c = catList(); if (c.selectedIndex < 0) return; var o = c.options[c.selectedIndex]; __doPostBack('', 'DELETECAT\u2660\u2660' + o.text + '\u2660' + o.value); }
    function showValidationMessage(m) { document.getElementById('idMessage').textContent = m; }
    function ShowShareWindow() { document.getElementById('<%= upPnlShareCode.ClientID %>').scrollIntoView(); }
    function OpenURL(eid) { window.open('DataCollect.aspx?eid=' + eid, '_blank'); }
    // each row: Edit (the designer), Options (its tabs), Share, Duplicate, Delete, Reports, Fill
    document.querySelectorAll('#<%= idGrid_Form.ClientID %> tr[data-key]').forEach(function (tr) {
      var id = tr.getAttribute('data-key'), td = document.createElement('td');
      [['Edit', 'Edit##' + id], ['Options', 'Options\u2660\u2660\u2660\u2660\u2660\u2660\u2660\u2660\u2660\u2660\u2660\u2660\u2660\u2660' + id],
       ['Share', 'Share##' + id], ['Duplicate', 'Duplicate##' + id], ['Delete', 'Delete##' + id], ['Reports', 'REPORTS##' + id],
       ['Fill', 'SUBMITFORM\u2660\u2660' + id]].forEach(function (a) {
        var b = document.createElement('input'); b.type = 'button'; b.value = a[0]; b.name = 'act' + a[0];
        b.onclick = function (e) { e.stopPropagation(); __doPostBack('', a[1]); }; td.appendChild(b);
      });
      tr.appendChild(td);
    });
  </script>
</asp:Content>
