<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Section" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Section (MODE=N: a new section; else ORDNO=<row of the property form's sections>): the controls its code-behind
     declares, in their plainest working markup. Save hands the section to the property form that opened it:
     "Update_Section##<N|E>##<name>##<description>##<colour>##<row>##<count>". --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Section</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
function HideProcessWindow() { }
function SaveSection() {
  var name = document.getElementById('txtSectionName').value.trim();
  if (name == '') return;
  var edit = new URLSearchParams(location.search).get('MODE') != 'N';
  var desc = document.getElementById('txtDesc').value;
  var page = window.opener || window.parent;
  page.__doPostBack('', 'Update_Section##' + (edit ? 'E' : 'N') + '##' + name + '##' + (desc == '' ? 'null' : desc) + '##' +
    document.getElementById('cmbColor').value + '##' + (edit ? document.getElementById('hdnOrdNo').value : '-1') + '##0');
  if (window.opener) window.close();
}
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:HiddenField ID="hdnSecName" runat="server" />
  <asp:HiddenField ID="hdnOrdNo" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Name" /> <dx:ASPxTextBox ID="txtSectionName" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Colour" /> <dx:ASPxComboBox ID="cmbColor" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Description" /> <dx:ASPxTextBox ID="txtDesc" runat="server" /><br />
  <dx:ASPxButton ID="btnSave" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(){SaveSection();}" />
  <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false" ClientSideEvents-Click="function(){window.close();}" />
</form>
</body>
</html>
