<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFSelectLocation" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- A transition's copy/move/export location (WFSelectLocation.aspx?UNIKEY=<key>&OP=COPY|MOVE|EXPORT&EXLOC=<location>
     &PROPLIST=<properties>): a base location and a dynamic part made of index fields (the "Indexes" menu, reloaded
     by the callback "INDEXES"); for an export, the format. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Location</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:HiddenField ID="hdnPropertyList" runat="server" />
  <asp:HiddenField ID="hdnOpen" runat="server" />
  <asp:HiddenField ID="hdnBaseLoc" runat="server" />
  <dx:ASPxPanel ID="ASPxPanel1" runat="server">
    <dx:ASPxLabel ID="lblBase1" runat="server" Text="Base location:" />
    <img id="imgInfo" runat="server" src="images/info.png" alt="" />
    <dx:ASPxButtonEdit ID="btnBaseLoc" runat="server" ReadOnly="true" />
    <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Dynamic location:" />
    <dx:ASPxLabel ID="lblBase2" runat="server" />
    <dx:ASPxTextBox ID="txtDynamicLoc" runat="server" />
    <dx:ASPxButton ID="btnDyamicFields" runat="server" Text="Fields" AutoPostBack="false" />
    <table><tr id="trExport" runat="server"><td>
      <dx:ASPxRadioButton ID="rdExport0" runat="server" GroupName="EXPORT" Text="XML" Checked="true" />
      <dx:ASPxCheckBox ID="chkSepCsv" runat="server" Text="Separate CSV" />
      <dx:ASPxRadioButton ID="rdExport1" runat="server" GroupName="EXPORT" Text="CSV" />
    </td></tr></table>
  </dx:ASPxPanel>
  <dx:ASPxButton ID="btnOK" runat="server" Text="OK" AutoPostBack="false" />
  <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false" />
  <dx:ASPxCallbackPanel ID="cbPnlMenu" runat="server" OnCallback="cbPnlMenu_Callback">
    <dx:ASPxPopupMenu ID="ContextDyamicFields" runat="server"><Items><dx:MenuItem Name="Indexes" Text="Indexes" /></Items></dx:ASPxPopupMenu>
  </dx:ASPxCallbackPanel>
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
