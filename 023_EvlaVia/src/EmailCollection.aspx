<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.EmailCollection" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- An address-book entry (?MODE=NEW|EDIT&ID=<id>&FROMMAIN=true|false): name, e-mail, company and whether others see it; "SAVE_EMAIL" saves it through JalraVex's EMAILCOLLECTION. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Address book</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  // saved: the address book that opened it lists its entries again
  function Win_Close() { if (window.opener && window.opener.gdEmailList) window.opener.gdEmailList.PerformCallback('REFRESH'); window.close(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <p><dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Name" /> <dx:ASPxTextBox ID="txtName" runat="server" /></p>
  <p><dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="E-mail" /> <dx:ASPxTextBox ID="txtEmail" runat="server" /></p>
  <p><dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Company" /> <dx:ASPxComboBox ID="cmbCompany" runat="server" DropDownStyle="DropDown" /></p>
  <p><dx:ASPxLabel ID="ASPxLabel4" runat="server" Text="Visible to" /> <dx:ASPxRadioButtonList ID="rgdVisibility" runat="server"><Items>
    <dx:ListEditItem Text="Everyone" Value="0" /><dx:ListEditItem Text="Only me" Value="1" />
  </Items></dx:ASPxRadioButtonList></p>
  <dx:ASPxButton ID="btnSave" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','SAVE_EMAIL');}" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){window.close();}" />
</form>
</body>
</html>
