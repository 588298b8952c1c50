<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.MaskProp" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- MaskProp (ID=-1: a new custom mask; else the mask's MASKID): its name, pattern and sample hint, in the controls its
     code-behind declares (plainest working markup). Copy from posts CMBCOPYFROM_SELINDEXCHANGED (the pattern of the
     mask chosen), OK posts SAVEMASK; once saved, the masks page that opened it lists it again. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Mask</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
function HideProcessWindow() { }
function disp_Error_msg(text) { alert(text); }
function Win_Close_Refresh(name, id) {
  var page = window.opener || window.parent;
  if (page && page !== window && page.Win_Close_Refresh) page.Win_Close_Refresh(name, id);
  if (window.opener) window.close();
}
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPMasks" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxLabel ID="lblMaskName" runat="server" Text="Name" /> <dx:ASPxTextBox ID="txtMaskName" runat="server" /><br />
    <dx:ASPxLabel ID="lblCopyFrom" runat="server" Text="Copy from" />
    <dx:ASPxComboBox ID="cmbCopyFrom" runat="server" onchange="__doPostBack('', 'CMBCOPYFROM_SELINDEXCHANGED');" /><br />
    <dx:ASPxLabel ID="lblRegex" runat="server" Text="Pattern" /> <dx:ASPxTextBox ID="txtRegEx" runat="server" /><br />
    <dx:ASPxLabel ID="lblSamHint" runat="server" Text="Sample" /> <dx:ASPxTextBox ID="txtSamHint" runat="server" /><br />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnOK" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('', 'SAVEMASK');}" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){window.close();}" />
</form>
</body>
</html>
