<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.AddStaticValue" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- AddStaticValue (PRID=<x>_<grid row key>_<property>): a value for an index, picked from its list or typed. The
     controls its code-behind declares, in their plainest working markup; Save hands the value to the index grid's page
     that opened it (its post-back "ADDSTATICVALUE<x>_<key>_<property>♠<value>", a '_' in the value sent as '♣'), which
     adds it to the index's list and puts it in the row. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Index value</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
function SaveStaticValue() {
  var value = document.getElementById('cmbValue').value;
  if (value == '') return;
  var prid = new URLSearchParams(location.search).get('PRID');
  var page = window.opener || window.parent;
  page.__doPostBack('', 'ADDSTATICVALUE' + encodeURIComponent(prid + '♠' + value.replace(/_/g, '♣')));
  if (window.opener) window.close();
}
</script></head>
<body>
<form id="form1" runat="server">
  <dx:ASPxLabel ID="lblIndexValue" runat="server" Text="Value" />
  <dx:ASPxComboBox ID="cmbValue" runat="server" DropDownStyle="DropDown" />
  <dx:ASPxButton ID="btnsave" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(){SaveStaticValue();}" />
</form>
</body>
</html>
