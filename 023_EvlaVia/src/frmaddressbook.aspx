<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.frmAddressBook" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The address book (EMAILCOLLECTION) of the e-mail pages' "Address book": the addresses collected, all, private or
     public; New and Edit open EmailCollection.aspx; Delete posts "DEL_EMAIL<id>" (frmAddressBook.Page_Load). Close
     hands "REFRESHTOKENS" to the page that opened it, which reads its address lists again. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Address book</title><link rel="stylesheet" href="css/site.css" /><script type="text/javascript">function HideProcessWindow() { }
  function abDelete() { var r = document.querySelector('#gdEmailList tr.dxgvFocusedRow[data-key]'); if (!r) { alert('Select an address.'); return; } if (confirm('Delete this address?')) __doPostBack('', 'DEL_EMAIL' + r.getAttribute('data-key')); }
  // New and Edit: an entry in EmailCollection.aspx, whose save refreshes the list (the grid's callback "REFRESH")
  function abEntry(mode) { var r = document.querySelector('#gdEmailList tr.dxgvFocusedRow[data-key]'); if (mode == 'EDIT' && !r) { alert('Select an address.'); return; } window.open('EmailCollection.aspx?MODE=' + mode + '&ID=' + (mode == 'EDIT' ? encodeURIComponent(r.getAttribute('data-key')) : '-1') + '&FROMMAIN=false', 'EmailCollection', 'width=500,height=350'); }
  function abClose() { if (window.opener && window.opener.__doPostBack) window.opener.__doPostBack('', 'REFRESHTOKENS'); window.close(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <p><dx:ASPxLabel ID="lblShow" runat="server" Text="Show" />
     <dx:ASPxComboBox ID="cmbShow" runat="server" AutoPostBack="true" OnSelectedIndexChanged="cmbShow_SelectedIndexChanged" Value="0"><Items><dx:ListEditItem Text="All" Value="0" /><dx:ListEditItem Text="Private" Value="1" /><dx:ListEditItem Text="Public" Value="2" /></Items></dx:ASPxComboBox></p>
  <dx:ASPxGridView ID="gdEmailList" runat="server" KeyFieldName="ID" OnCustomCallback="gdEmailList_CustomCallback" OnDataBinding="gdEmailList_DataBinding" />
  <p><dx:ASPxButton ID="btnNew" runat="server" Text="New" AutoPostBack="false" ClientSideEvents-Click="function(){abEntry('NEW');}" />
     <dx:ASPxButton ID="btnEdit" runat="server" Text="Edit" AutoPostBack="false" ClientSideEvents-Click="function(){abEntry('EDIT');}" />
     <dx:ASPxButton ID="btnDelete" runat="server" Text="Delete" AutoPostBack="false" ClientSideEvents-Click="function(){abDelete();}" />
     <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false" ClientSideEvents-Click="function(){abClose();}" /></p>
</form>
</body>
</html>
