<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFDigitalSignSetup" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Where a transition's digital signature shows (on the transition in the session): hidden or visible at a corner;
     the callback "SAVE" of ASPxCallback1 keeps it on the transition. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Digital signature</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxCallback ID="ASPxCallback1" runat="server" OnCallback="ASPxCallback1_Callback" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Signature" />
  <dx:ASPxRadioButton ID="rdVisibility0" runat="server" GroupName="Visibility" Text="Hidden" />
  <dx:ASPxRadioButton ID="rdVisibility1" runat="server" GroupName="Visibility" Text="Visible" />
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Location" />
  <dx:ASPxComboBox ID="cmbLocation" runat="server"><Items>
    <dx:ListEditItem Text="Top left" Value="0" /><dx:ListEditItem Text="Top centre" Value="1" /><dx:ListEditItem Text="Top right" Value="2" />
    <dx:ListEditItem Text="Bottom left" Value="3" /><dx:ListEditItem Text="Bottom centre" Value="4" /><dx:ListEditItem Text="Bottom right" Value="5" />
  </Items></dx:ASPxComboBox>
  <asp:UpdatePanel ID="upImage" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
    <dx:ASPxImage ID="imgPage" runat="server" ImageUrl="images/misc/blank.png" /> <img id="imgSign" runat="server" alt="" src="images/misc/blank.png" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnSave" runat="server" Text="OK" AutoPostBack="false" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" />
</form>
</body>
</html>
