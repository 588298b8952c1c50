<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.iconlist" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- iconlist (MODE=<ICONMASTER.ICONTYPE>, D for folders): the icons to choose from, in the control its code-behind
     declares (plainest working markup); an icon clicked is handed to the page that opened it (parent.AssignIcon). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Icons</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxDataView ID="ASPxDataView1" runat="server"><ItemTemplate>
    <asp:ImageButton ID="ImageButton1" runat="server" ImageUrl='<%# Eval("IMAGEURL") %>' AlternateText='<%# Eval("ICONID") %>' OnClick="ImageButton1_Click" />
  </ItemTemplate></dx:ASPxDataView>
</form>
</body>
</html>
