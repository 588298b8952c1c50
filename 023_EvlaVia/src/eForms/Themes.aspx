<%@ Page Language="C#" MasterPageFile="eFormMain1.Master" AutoEventWireup="true" Inherits="EvlaVia.eForms.Themes" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The e-forms' themes (idThemesList; the post-back "SAVETHEME" saves one). --%>
<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="server"></asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <asp:Localize ID="Localize1" runat="server" />
  <asp:UpdatePanel ID="UpdatePanel1" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <%-- choosing a theme posts "GETTHEMEDATA♦♦<id>"; the page comes back with it chosen, and its name and style (the
       theme list the page keeps, THEMEDATA stored HTML-encoded) fill the boxes --%>
  <p>Theme <select id="idThemesList" runat="server" onchange="__doPostBack('', 'GETTHEMEDATA\u2666\u2666' + this.value)"></select></p>
  <% System.Data.DataRow chosen = idThemesList.SelectedIndex > 0 && Session["ThemeList"] != null ? Array.Find(((System.Data.DataTable)Session["ThemeList"]).Select(), r => Convert.ToString(r["THEMEID"]) == idThemesList.Value) : null; %>
  <%-- plainest client script: a theme's name and its style (THEMEDATA, as text) saved new ("Create New.." chosen) or
       over the theme chosen, copied or deleted, posted as the code-behind reads them --%>
  <p>Name <input type="text" id="idThemeName" value="<%: chosen == null ? "" : Convert.ToString(chosen["THEMENAME"]) %>" /></p>
  <p>Style <textarea id="idThemeData" rows="4" cols="60"><%: chosen == null ? "" : Server.HtmlDecode(Convert.ToString(chosen["THEMEDATA"])) %></textarea></p>
  <p><input type="button" id="idSaveTheme" value="Save" onclick="SaveTheme()" />
    <input type="button" id="idDupThemes" value="Copy" onclick="__doPostBack('', 'CREATEDUPLICATETHEME')" />
    <input type="button" id="idDelThemes" value="Delete" onclick="if (confirm('Delete the theme chosen?')) __doPostBack('', 'DELETETHEME')" /></p>
  <p id="idMessage" class="message"></p>
  <script type="text/javascript">
    function SaveTheme() {
      var l = document.getElementById('<%= idThemesList.ClientID %>'), d = document.getElementById('idThemeName').value + '\u2666' + document.getElementById('idThemeData').value;
      __doPostBack('', (l.value == '0' ? 'SAVETHEME\u2666\u2666' : 'UPDATETHEME\u2666\u2666') + d);
    }
    function DisplayMessages(m) { document.getElementById('idMessage').textContent = m; }
    // the code's messages also show or hide the Copy/Delete buttons and set the name box through $(...)
    window.$ = window.$ || function (sel) {
      var l = document.querySelectorAll(sel), o = {
        removeClass: function () { return o; },
        addClass: function (c) { l.forEach(function (e) { e.style.display = c == 'hide' ? 'none' : ''; }); return o; },
        val: function (v) { l.forEach(function (e) { e.value = v; }); return o; } };
      return o;
    };
  </script>
</asp:Content>
