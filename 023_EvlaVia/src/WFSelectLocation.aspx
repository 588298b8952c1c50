<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFSelectLocation" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- A transition's copy/move/export location (WFSelectLocation.aspx?UNIKEY=<key>&OP=COPY|MOVE|EXPORT&EXLOC=<location>
     &PROPLIST=<properties>): a base location and a dynamic part made of index fields (the "Indexes" menu, reloaded
     by the callback "INDEXES"); for an export, the format. The base location's button picks a folder in DocumentBrowser;
     OK hands the location back to the actions control that opened it (LocationSelected_<key>), in the form the Server
     Manager stores: copy/move/shortcut "<folder id>[♠<dynamic>]", export "<base>♠<dynamic>♥<format>♥<T|F>". --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Location</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function el(id) { return document.getElementById(id); }
  function Caller(name) { return window.parent[name + '_' + new URLSearchParams(location.search).get('UNIKEY')]; }
  function BrowseBase() { _WinDocBrowser.SetContentUrl('DocumentBrowser.aspx?openmode=1'); _WinDocBrowser.Show(); }
  // the folder chosen in DocumentBrowser (it posts "AddDocs::<id>::<name>::<icon>" here) is the base location
  window.addEventListener('load', function () {
    var post = window.__doPostBack;
    window.__doPostBack = function (t, a) { var p = (a || '').split('::'); if (p[0] != 'AddDocs') return post(t, a); if (p[1]) { el('hdnBaseLoc').value = p[1].split(',')[0]; el('btnBaseLoc').value = p[2].split(',')[0]; } _WinDocBrowser.Hide(); };
  });
  function ShowFields() { var m = el('ContextDyamicFields'), r = el('btnDyamicFields').getBoundingClientRect(); m.style.cssText = 'display:block;position:fixed;background:#fff;border:1px solid #888;z-index:900;max-height:60%;overflow:auto;left:' + r.left + 'px;top:' + r.bottom + 'px'; }
  function FieldClick(s, e) { if (e.item.name.indexOf('<<') != 0) return; el('txtDynamicLoc').value += e.item.name; el('ContextDyamicFields').style.display = 'none'; }
  function SelectLocation() {
    var base = el('btnBaseLoc').value.trim(), dyn = el('txtDynamicLoc').value.trim(), value, text;
    if (base == '') { alert('Choose the base location.'); return; }
    if (el('hdnOpen').value == 'EXPORT') {
      var fmt = rdExport1.GetChecked() ? 1 : 0;
      value = base + '\u2660' + dyn + '\u2665' + fmt + '\u2665' + (fmt == 0 && chkSepCsv.GetChecked() ? 'T' : 'F');
      text = dyn == '' ? base : base.replace(/\\$/, '') + '\\' + dyn;
    } else {
      value = el('hdnBaseLoc').value + (dyn == '' ? '' : '\u2660' + dyn);
      text = dyn == '' ? base : base + '\\' + dyn;
    }
    Caller('LocationSelected')(value, text);
  }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:HiddenField ID="hdnPropertyList" runat="server" />
  <asp:HiddenField ID="hdnOpen" runat="server" />
  <asp:HiddenField ID="hdnBaseLoc" runat="server" />
  <dx:ASPxPanel ID="ASPxPanel1" runat="server">
    <dx:ASPxLabel ID="lblBase1" runat="server" Text="Base location:" />
    <img id="imgInfo" runat="server" src="images/info.png" alt="" />
    <dx:ASPxButtonEdit ID="btnBaseLoc" runat="server" ReadOnly="true" ClientSideEvents-ButtonClick="function(s,e){ BrowseBase(); }"><Buttons><dx:EditButton /></Buttons></dx:ASPxButtonEdit>
    <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Dynamic location:" />
    <dx:ASPxLabel ID="lblBase2" runat="server" />
    <dx:ASPxTextBox ID="txtDynamicLoc" runat="server" />
    <dx:ASPxButton ID="btnDyamicFields" runat="server" Text="Fields" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ ShowFields(); }" />
    <table><tr id="trExport" runat="server"><td>
      <dx:ASPxRadioButton ID="rdExport0" runat="server" GroupName="EXPORT" Text="XML" Checked="true" ClientSideEvents-CheckedChanged="function(s,e){ chkSepCsv.SetEnabled(s.GetChecked()); }" />
      <dx:ASPxCheckBox ID="chkSepCsv" runat="server" Text="Separate CSV" />
      <dx:ASPxRadioButton ID="rdExport1" runat="server" GroupName="EXPORT" Text="CSV" ClientSideEvents-CheckedChanged="function(s,e){ chkSepCsv.SetEnabled(!s.GetChecked()); }" />
    </td></tr></table>
  </dx:ASPxPanel>
  <dx:ASPxButton ID="btnOK" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ SelectLocation(); }" />
  <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ Caller('ClosePicker')(); }" />
  <dx:ASPxCallbackPanel ID="cbPnlMenu" runat="server" OnCallback="cbPnlMenu_Callback">
    <dx:ASPxPopupMenu ID="ContextDyamicFields" runat="server" ClientVisible="false" ClientSideEvents-ItemClick="FieldClick"><Items>
      <dx:MenuItem Name="Date" Text="Date"><Items><dx:MenuItem Name="&lt;&lt;DDMMYYYY&gt;&gt;" Text="Date (DDMMYYYY)" /><dx:MenuItem Name="&lt;&lt;MMDDYYYY&gt;&gt;" Text="Date (MMDDYYYY)" /><dx:MenuItem Name="&lt;&lt;YYYYMMDD&gt;&gt;" Text="Date (YYYYMMDD)" /><dx:MenuItem Name="&lt;&lt;DD&gt;&gt;" Text="Day (DD)" /><dx:MenuItem Name="&lt;&lt;DDD&gt;&gt;" Text="Day (DDD)" /><dx:MenuItem Name="&lt;&lt;MM&gt;&gt;" Text="Month (MM)" /><dx:MenuItem Name="&lt;&lt;MMM&gt;&gt;" Text="Month (MMM)" /><dx:MenuItem Name="&lt;&lt;YY&gt;&gt;" Text="Year (YY)" /><dx:MenuItem Name="&lt;&lt;YYYY&gt;&gt;" Text="Year (YYYY)" /></Items></dx:MenuItem>
      <dx:MenuItem Name="Time" Text="Time"><Items><dx:MenuItem Name="&lt;&lt;HHmiss&gt;&gt;" Text="Time (HHmmss)" /><dx:MenuItem Name="&lt;&lt;hhmisstt&gt;&gt;" Text="Time (hhmmsstt)" /><dx:MenuItem Name="&lt;&lt;HH&gt;&gt;" Text="Hour (HH)" /><dx:MenuItem Name="&lt;&lt;hh&gt;&gt;" Text="Hours (hh)" /><dx:MenuItem Name="&lt;&lt;mi&gt;&gt;" Text="Minutes (mm)" /><dx:MenuItem Name="&lt;&lt;ss&gt;&gt;" Text="Seconds (ss)" /><dx:MenuItem Name="&lt;&lt;tt&gt;&gt;" Text="Meridiem (tt)" /></Items></dx:MenuItem>
      <dx:MenuItem Name="Indexes" Text="Indexes" /></Items></dx:ASPxPopupMenu>
  </dx:ASPxCallbackPanel>
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server" ClientInstanceName="_WinDocBrowser" HeaderText="Base location"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
