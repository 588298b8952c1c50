<%@ Page Language="C#" MasterPageFile="eFormMain1.Master" AutoEventWireup="true" Inherits="EvlaVia.eForms.ReportDesigner" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- An e-form report's design: name, description (Save posts "GENERALDATA"), columns (grdReportColumns), filters (idGridAutoFilter). --%>
<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="server"></asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <asp:Localize ID="Localize1" runat="server" />
  <asp:Localize ID="Localize2" runat="server" />
  <asp:Localize ID="Localize3" runat="server" />
  <asp:Localize ID="Localize4" runat="server" />
  <asp:Localize ID="Localize8" runat="server" />
  <asp:Localize ID="Localize7" runat="server" />
  <asp:Localize ID="Localize11" runat="server" />
  <p>Report name <input type="text" id="idGenRpt_Name" runat="server" /></p>
  <asp:Localize ID="Localize12" runat="server" />
  <p>Description <textarea id="idGenRptDesc" runat="server"></textarea></p>
  <p><input type="button" id="btnSaveGeneral" value="Save" onclick="__doPostBack('', 'GENERALDATA')" /></p>
  <p id="idMessage" class="message"></p>
  <script type="text/javascript">
    function showValidationMessage(m) { document.getElementById('idMessage').textContent = m; }
    function DisplaySuccessMessage(tab) { showValidationMessage('The report is saved.'); }
    // on opening, the form's fields (its markup, FormControls) are posted as "Controls" to list the report's columns
    window.addEventListener('load', function () {
      var l = [[], [], [], [], []];
      document.getElementById('idFormControls').content.querySelectorAll('[data-control]').forEach(function (f) {
        [f.getAttribute('data-control'), f.getAttribute('data-header'), f.id, '', f.name].forEach(function (v, i) { l[i].push(v); });
      });
      if (l[0].length) __doPostBack('', 'Controls\u2660\u2660' + l.map(function (a) { return a.join(','); }).join('\u2660\u2660') + '\u2660\u2660');
    });
  </script>
  <template id="idFormControls"><%= FormControls %></template>
  <asp:UpdatePanel ID="idGenPanel_Save" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:Localize ID="Localize23" runat="server" />
  <asp:Localize ID="Localize24" runat="server" />
  <asp:Localize ID="Localize5" runat="server" />
  <asp:Localize ID="Localize6" runat="server" />
  <asp:UpdatePanel ID="pnlgrdReport" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <p>Columns</p>
  <dx:ASPxGridView ID="grdReportColumns" runat="server" OnDataBinding="grdReportColumns_DataBinding" />
  <%-- the columns listed are the report's (COLSTOSHOW: ids##names##widths, each list "♦"-separated) --%>
  <p><input type="button" id="btnSaveColumns" value="Save columns" onclick="SaveColumns()" /></p>
  <script type="text/javascript">
    function SaveColumns() {
      var l = [[], [], []];
      document.querySelectorAll('#<%= grdReportColumns.ClientID %> tr[data-key]').forEach(function (tr) {
        ['ID', 'DisplayName', 'Width'].forEach(function (f, i) { l[i].push(tr.querySelector('td[data-field=' + f + ']').textContent); });
      });
      if (l[0].length) __doPostBack('', 'DISPLAYCOLUMNS\u2660\u2660' + l.map(function (a) { return a.join('\u2666'); }).join('##'));
    }
  </script>
  <asp:Localize ID="Localize9" runat="server" />
  <asp:Localize ID="Localize10" runat="server" />
  <asp:Localize ID="Localize92" runat="server" />
  <asp:Localize ID="Localize183" runat="server" />
  <div id="idRulesDIV" runat="server"></div>
  <div id="idCustomFilter" runat="server"></div>
  <asp:UpdatePanel ID="pnlAutoFilters" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <p>Filters</p>
  <dx:ASPxGridView ID="idGridAutoFilter" runat="server" OnDataBinding="idGridAutoFilter_DataBinding" OnHtmlRowCreated="idGridAutoFilter_HtmlRowCreated" />
  <asp:UpdatePanel ID="idUpFieldsRules" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:Localize ID="Localize180" runat="server" />
  <asp:Localize ID="Localize95" runat="server" />
  <asp:UpdatePanel ID="upPnlShare" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:Localize ID="Localize82" runat="server" />
  <asp:Localize ID="Localize83" runat="server" />
  <asp:Localize ID="Localize84" runat="server" />
  <asp:Localize ID="Localize85" runat="server" />
  <asp:Localize ID="Localize86" runat="server" />
  <div id="divQRCode" runat="server"></div>
  <asp:Localize ID="Localize87" runat="server" />
</asp:Content>
