<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Search" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Search (the free search): the controls its code-behind declares, in their plainest working markup, with the events it handles. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Search</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxImage ID="ASPxImage1" runat="server" />
  <dx:ASPxTextBox ID="txtFreeSearch" runat="server" />
  <dx:ASPxCheckBox ID="chkNameDesc" runat="server" Text="Name and description" />
  <dx:ASPxCheckBox ID="chkSrchindval_free" runat="server" Text="Index values" />
  <dx:ASPxCheckBox ID="chkSrchContn_Free" runat="server" Text="Content" />
  <dx:ASPxButton ID="btnFreeSearch" runat="server" Text="Search" OnClick="btnFreeSearch_Click" />
  <asp:HiddenField ID="hdnfld" runat="server" />
  <dx:ASPxButton ID="btnRefineSave" runat="server" Text="Save" Visible="false" OnClick="btnRefineSave_Click" />
  <dx:ASPxHyperLink ID="hypAdvSearchFree" runat="server" Text="Advanced search" NavigateUrl="AdvancedSearch.aspx" />
</form>
</body>
</html>
