<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.frmSignNameTemplate" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Naming a signature request template (txtName) and its visibility (rdgVisibility: 0 everyone, 1 only me), opened by
     the signature request's Save as template in its WinDocBrowser: OK checks the name (the page method
     CheckDuplicateTemplateName) and posts "SAVEASTEMPLATE|<name>|<visibility>" back to the request. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Template name</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function btnok_Click() {
    var name = document.getElementById('txtName').value.trim(), vis = rdgVisibility.GetValue() || '0';
    if (name == '') { alert('Type a name for the template.'); return; }
    fetch('frmSignNameTemplate.aspx/CheckDuplicateTemplateName', { method: 'POST', headers: { 'Content-Type': 'application/json; charset=utf-8' }, body: JSON.stringify({ templtname: name }) })
      .then(function (r) { return r.json(); })
      .then(function (r) { if (r.d == 'false') alert('A template of this name already exists.'); else { parent.WinDocBrowser.Hide(); parent.__doPostBack('', 'SAVEASTEMPLATE|' + name + '|' + vis); } });
  }
</script></head>
<body>
<form id="form1" runat="server">
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Template name" />
  <dx:ASPxTextBox ID="txtName" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Visible to" />
  <dx:ASPxRadioButtonList ID="rdgVisibility" runat="server" ClientInstanceName="rdgVisibility" Value="0"><Items>
    <dx:ListEditItem Text="Everyone" Value="0" /><dx:ListEditItem Text="Only me" Value="1" />
  </Items></dx:ASPxRadioButtonList>
  <dx:ASPxButton ID="btnok" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ btnok_Click(); }" />
  <dx:ASPxButton ID="btncancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ parent.WinDocBrowser.Hide(); }" />
</form>
</body>
</html>
