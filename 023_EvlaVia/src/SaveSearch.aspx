<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.SaveSearch" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- SaveSearch (Main's "save search"): the controls its code-behind declares, in their plainest working markup; the
     search last made (the session's DSSAVESEARCH) is saved under the name given, for everyone or the user alone. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Save search</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Name:" />
  <dx:ASPxTextBox ID="txtSSName" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Available to:" />
  <dx:ASPxRadioButtonList ID="rdgSavesearch" runat="server" SelectedIndex="0"><Items>
    <dx:ListEditItem Text="Everyone" Value="0" /><dx:ListEditItem Text="Only me" Value="1" />
  </Items></dx:ASPxRadioButtonList>
  <dx:ASPxCheckBox ID="chkShowCriteria" runat="server" Text="Show the criteria when the search is opened" />
  <dx:ASPxButton ID="btnOk" runat="server" Text="OK" OnClick="btnOk_Click" />
  <dx:ASPxButton ID="btncancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){if (parent.HideGeneralWindow) parent.HideGeneralWindow();}" />
</form>
</body>
</html>
