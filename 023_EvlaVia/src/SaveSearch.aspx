<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.SaveSearch" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- SaveSearch (SID: the saved search to rename or edit, none or RR: the last search, kept in the session): the
     search's name, whether others may use it, whether its criteria show when it runs. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Save search</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function HideProcessWindow() { }
  function CloseSaveSearch() { if (window.opener) window.close(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Name" />
  <dx:ASPxTextBox ID="txtSSName" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Use" />
  <dx:ASPxRadioButtonList ID="rdgSavesearch" runat="server" Value="0"><Items>
    <dx:ListEditItem Text="Only me" Value="0" /><dx:ListEditItem Text="Everyone" Value="1" />
  </Items></dx:ASPxRadioButtonList>
  <dx:ASPxCheckBox ID="chkShowCriteria" runat="server" Text="Show the criteria when it runs" />
  <dx:ASPxButton ID="btnOk" runat="server" Text="OK" OnClick="btnOk_Click" />
  <dx:ASPxButton ID="btncancel" runat="server" Text="Cancel" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ CloseSaveSearch(); }" /></dx:ASPxButton>
</form>
</body>
</html>
