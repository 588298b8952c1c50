<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFDigitalSignSetup" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Where a transition's digital signature shows (on the transition in the session): hidden or visible at a corner;
     the callback "SAVE" of ASPxCallback1 keeps it on the transition. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Digital signature</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  // OK sends the callback "SAVE"; its answer "OK" closes the window
  function HideProcessWindow() { }
  function Close() { if (parent != window && parent._GeneralWindowNoRefresh) parent._GeneralWindowNoRefresh.Hide(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxCallback ID="ASPxCallback1" runat="server" ClientInstanceName="ASPxCallback1" OnCallback="ASPxCallback1_Callback" ClientSideEvents-CallbackComplete="function(s,e){ if (e.result == 'OK') Close(); }" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Signature" />
  <dx:ASPxRadioButton ID="rdVisibility0" runat="server" GroupName="Visibility" Text="Hidden" ClientSideEvents-CheckedChanged="function(s,e){ cmbLocation.SetEnabled(false); }" />
  <dx:ASPxRadioButton ID="rdVisibility1" runat="server" GroupName="Visibility" Text="Visible" ClientSideEvents-CheckedChanged="function(s,e){ cmbLocation.SetEnabled(true); }" />
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Location" />
  <dx:ASPxComboBox ID="cmbLocation" runat="server" ClientInstanceName="cmbLocation"><Items>
    <dx:ListEditItem Text="Top left" Value="0" /><dx:ListEditItem Text="Top centre" Value="1" /><dx:ListEditItem Text="Top right" Value="2" />
    <dx:ListEditItem Text="Bottom left" Value="3" /><dx:ListEditItem Text="Bottom centre" Value="4" /><dx:ListEditItem Text="Bottom right" Value="5" />
  </Items></dx:ASPxComboBox>
  <asp:UpdatePanel ID="upImage" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
    <dx:ASPxImage ID="imgPage" runat="server" ImageUrl="images/misc/blank.png" /> <img id="imgSign" runat="server" alt="" src="images/misc/blank.png" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnSave" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ ASPxCallback1.PerformCallback('SAVE'); }" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ Close(); }" />
</form>
</body>
</html>
