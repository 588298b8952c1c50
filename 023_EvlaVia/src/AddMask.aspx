<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.AddMask" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- AddMask (ID=<the index's mask, -1 for none>): the masks of a kind (date, numeric, regular expression, custom), in
     the controls its code-behind declares (plainest working markup). A kind chosen posts CMBMASK_SELECTEDINDEXCHANGED,
     a mask chosen LSTMASK_SELECTEDINDEXCHANGED (its pattern shown), Delete BTNDELMASK_CLICK; Add and Edit of a custom
     mask open MaskProp.aspx (ID=-1 or the mask's), whose save lists it here (FILLMASKLOOKUP). OK hands the mask chosen to
     the index page that opened it (its MaskChosen, when it has one). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Masks</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
function HideProcessWindow() { }
function Win_Close_Refresh() { __doPostBack('', 'FILLMASKLOOKUP'); }
function MaskProp(edit) {
  var list = document.getElementById('lstMask');
  var id = edit ? (list.selectedIndex >= 0 ? list.value : null) : '-1';
  if (id) window.open('MaskProp.aspx?ID=' + id, 'MaskProp');
}
function MaskOK() {
  var list = document.getElementById('lstMask'), page = window.opener || window.parent;
  if (list.selectedIndex >= 0 && page && page !== window && page.MaskChosen)
    page.MaskChosen(list.value, list.options[list.selectedIndex].text.trim(), document.getElementById('txtMaskVal').value);
  if (window.opener) window.close();
}
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPProperties" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxLabel ID="lblMasktype" runat="server" Text="Kind" />
    <dx:ASPxComboBox ID="cmbMask" runat="server" Value="DateTime" onchange="__doPostBack('', 'CMBMASK_SELECTEDINDEXCHANGED');"><Items>
      <dx:ListEditItem Text="Date and time" Value="DateTime" /><dx:ListEditItem Text="Numeric" Value="Numeric" /><dx:ListEditItem Text="Regular expression" Value="RegEx" /><dx:ListEditItem Text="Custom" Value="Custom" />
    </Items></dx:ASPxComboBox><br />
    <dx:ASPxLabel ID="lblMasks" runat="server" Text="Masks" />
    <dx:ASPxButton ID="btnAddMask" runat="server" Text="Add" AutoPostBack="false" ClientSideEvents-Click="function(){MaskProp(false);}" />
    <dx:ASPxButton ID="btnEditMask" runat="server" Text="Edit" AutoPostBack="false" ClientSideEvents-Click="function(){MaskProp(true);}" />
    <dx:ASPxButton ID="btnDelMask" runat="server" Text="Delete" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('', 'BTNDELMASK_CLICK');}" />
    <dx:ASPxListBox ID="lstMask" runat="server" onchange="__doPostBack('', 'LSTMASK_SELECTEDINDEXCHANGED');" /><br />
    <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Pattern" /> <dx:ASPxTextBox ID="txtMaskVal" runat="server" ReadOnly="true" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnOK" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(){MaskOK();}" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){window.close();}" />
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
