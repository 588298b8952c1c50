<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.DocumentBrowser" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- DocumentBrowser (openmode 1 a folder, 2 one item, 3 several; openfor SAVE; filter; UC): the repository's cabinets,
     folders and files to choose from. Postback arguments: ExpandGrid##<id>##<path>..., SELECTEXT##<path>, Filter.
     The chosen items go to the opener's AddDocs (ids, names, icons). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Browse</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function HideProcessWindow() { }
  function Expand(id, path) { var f = document.getElementById('ddlFilter'); __doPostBack('', 'ExpandGrid##' + id + '##' + path + '####' + (f && f.value ? f.value : '*.*')); }
  // a row click picks the item (several with openmode 3), a double click opens a folder
  function PickRow(tr) {
    var many = <%= Request.QueryString["openmode"] == "3" ? "true" : "false" %>, id = tr.getAttribute('data-key');
    var name = (tr.querySelector('td[data-field=NAME]') || {}).textContent || '', img = tr.querySelector('td[data-field=ICON] img');
    var ids = many ? document.getElementById('HdnFFIDs').value.split('#').filter(String) : [], names = many ? document.getElementById('TxtFileNames').value.split(';').filter(String) : [], icons = many ? document.getElementById('HdnIconPaths').value.split('#').filter(String) : [];
    var at = ids.indexOf(id);
    if (at >= 0) { ids.splice(at, 1); names.splice(at, 1); icons.splice(at, 1); tr.className = ''; }
    else { ids.push(id); names.push(name); icons.push(img ? img.getAttribute('src') : ''); if (!many) Array.prototype.forEach.call(document.querySelectorAll('#GrdMain tr'), function (r) { r.className = ''; }); tr.className = 'dxgvFocusedRow'; }
    document.getElementById('HdnFFIDs').value = ids.join('#'); document.getElementById('TxtFileNames').value = names.join(';'); document.getElementById('HdnIconPaths').value = icons.join('#');
  }
  function JoinRows() {
    Array.prototype.forEach.call(document.querySelectorAll('#GrdMain tr[data-key]'), function (tr) {
      tr.onclick = function () { PickRow(tr); };
      tr.ondblclick = function () { var id = tr.getAttribute('data-key'); if (id.indexOf('FL') != 0) Expand(id, (tr.querySelector('td[data-field=NAME]') || {}).textContent || ''); };
    });
  }
  window.addEventListener('load', JoinRows);
  if (window.Sys && Sys.WebForms) Sys.WebForms.PageRequestManager.getInstance().add_endRequest(JoinRows);
  // Close: a window opened by window.open closes; in a page's pop-up that pop-up hides (the actions control's
  // ClosePicker_<UNIKEY>, else the page's _WinDocBrowser)
  function ClosePicker() {
    var key = new URLSearchParams(location.search).get('UNIKEY');
    if (window.opener) window.close();
    else if (key && parent['ClosePicker_' + key]) parent['ClosePicker_' + key]();
    else if (parent._WinDocBrowser) parent._WinDocBrowser.Hide();
  }
  function SelectDocs() {
    var target = window.opener || window.parent;
    if (document.getElementById('HdnFFIDs').value == '') { ClosePicker(); return; }   // nothing picked: nothing is handed on
    // a page that takes the ids itself (RelationForm's AddDocs) gets them; the others read the AddDocs post-back
    if (target && target !== window && typeof target.AddDocs == 'function') target.AddDocs(document.getElementById('HdnFFIDs').value.split('#').join(','));
    else if (target && target !== window) target.__doPostBack('', 'AddDocs::' + document.getElementById('HdnFFIDs').value.split('#').join(',') + '::' + document.getElementById('TxtFileNames').value.split(';').join(',') + '::' + document.getElementById('HdnIconPaths').value.split('#').join(','));
    if (window.opener) window.close();
  }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPMain" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxLabel ID="lblLookIn" runat="server" Text="Look in" />
    <dx:ASPxDropDownEdit ID="DDLPath" runat="server"><DropDownWindowTemplate><dx:ASPxTreeView ID="TVPath" runat="server" /></DropDownWindowTemplate></dx:ASPxDropDownEdit>
    <dx:ASPxButton ID="BtnUpLevel" runat="server" Text="Up" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ Expand(document.getElementById('UpdateFIDs').value, ''); }" /></dx:ASPxButton>
    <dx:ASPxButton ID="BtnMelranex" runat="server" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ Expand('DV', ''); }" /></dx:ASPxButton>
    <dx:ASPxButton ID="btnWorkSpace" runat="server" Text="Workspace" AutoPostBack="false" />
    <dx:ASPxGridView ID="GrdMain" runat="server" KeyFieldName="FFID" AutoGenerateColumns="false" OnDataBound="GrdMain_DataBound"><Columns>
      <dx:GridViewDataImageColumn FieldName="ICON" Caption=" " />
      <dx:GridViewDataTextColumn FieldName="NAME" Caption="Name" />
      <dx:GridViewDataTextColumn FieldName="FFID" Visible="false" />
    </Columns></dx:ASPxGridView>
    <dx:ASPxLabel ID="lblname" runat="server" Text="Name" />
    <dx:ASPxTextBox ID="TxtFileNames" runat="server" />
    <dx:ASPxButton ID="btnSelect" runat="server" Text="Select" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ SelectDocs(); }" /></dx:ASPxButton>
    <dx:ASPxLabel ID="lblType" runat="server" Text="Type" />
    <dx:ASPxComboBox ID="ddlFilter" runat="server" AutoPostBack="false" onchange="__doPostBack('', 'Filter')" />
    <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ ClosePicker(); }" /></dx:ASPxButton>
    <asp:HiddenField ID="UpdateFIDs" runat="server" /><asp:HiddenField ID="UpdateFNames" runat="server" /><asp:HiddenField ID="UpdateFFpath" runat="server" />
    <asp:HiddenField ID="UpdateIconPath" runat="server" /><asp:HiddenField ID="HdnIconPaths" runat="server" /><asp:HiddenField ID="HdnFFIDs" runat="server" />
  </ContentTemplate></asp:UpdatePanel>
</form>
</body>
</html>
