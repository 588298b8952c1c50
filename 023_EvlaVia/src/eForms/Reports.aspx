<%@ Page Language="C#" MasterPageFile="eFormMain1.Master" AutoEventWireup="true" Inherits="EvlaVia.eForms.Reports" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The e-forms' reports list (idGrid_Report, the forms in cmbForms). --%>
<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="server"></asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <asp:UpdatePanel ID="idReport_UpdPanel" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <p>Reports of <select id="cmbForms" runat="server"></select></p>
  <dx:ASPxGridView ID="idGrid_Report" runat="server" KeyFieldName="REPORTID" OnDataBinding="idGrid_Report_DataBinding">
    <Columns><dx:GridViewDataTextColumn FieldName="REPORTNAME" Caption="Report" /><dx:GridViewDataTextColumn FieldName="EFORMNAME" Caption="Form" /><dx:GridViewDataTextColumn FieldName="DETAILS" Caption="Description" /></Columns>
  </dx:ASPxGridView>
  <asp:UpdatePanel ID="idNewReport_Container" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:Localize ID="lcsubmit" runat="server" />
  <asp:Localize ID="lcCancel" runat="server" />
  <asp:UpdatePanel ID="upPnlShareCode" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <div id="divQRCode" runat="server"></div>
  <%-- plainest client script: the form chosen above lists its reports; a new report (the form chosen in idFormName,
       name, description); each row's actions, posted as the code-behind reads them --%>
  <p>Form <select id="idFormName" runat="server"></select> Report <input type="text" id="txtReportName" /> Description <input type="text" id="txtReportDesc" />
    <input type="button" id="btnNewReport" value="New report" onclick="NewReport()" /></p>
  <p id="idMessage" class="message"></p>
  <script type="text/javascript">
    function val(id) { return document.getElementById(id).value; }
    function NewReport() { __doPostBack('', 'NEWREPORT\u2660\u2660' + val('txtReportName') + '\u2660' + val('txtReportDesc')); }
    function showValidationMessage(m) { document.getElementById('idMessage').textContent = m; }
    function ShowShareWindow() { }
    document.getElementById('<%= cmbForms.ClientID %>').onchange = function () { __doPostBack('', 'GETREPORTS\u2660\u2660' + this.value); };
    document.querySelectorAll('#<%= idGrid_Report.ClientID %> tr[data-key]').forEach(function (tr) {
      var id = tr.getAttribute('data-key'), td = document.createElement('td');
      [['Edit', 'Edit\u2660\u2660' + id], ['View', 'VIEWREPORT\u2660\u2660' + id], ['Share', 'Share##' + id],
       ['Duplicate', 'DUPLICATE\u2660\u2660' + id], ['Delete', 'DELETE\u2660\u2660' + id]].forEach(function (a) {
        var b = document.createElement('input'); b.type = 'button'; b.value = a[0]; b.name = 'act' + a[0];
        b.onclick = function (e) { e.stopPropagation(); __doPostBack('', a[1]); }; td.appendChild(b);
      });
      tr.appendChild(td);
    });
  </script>
</asp:Content>
