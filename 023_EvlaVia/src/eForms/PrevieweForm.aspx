<%@ Page Language="C#" AutoEventWireup="true" Inherits="e_Forms.PrevieweForm" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- An e-form's preview (PreviewEForm). Needs the WEBEFORM_* procedures, absent from the database scripts. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Preview</title><link rel="stylesheet" href="../css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <div id="PreviewEForm" runat="server"></div>
  <asp:Panel ID="Panel1" runat="server"></asp:Panel>
  <asp:UpdatePanel ID="UpdatePanel1" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:Image ID="Image1" runat="server" />
</form>
</body>
</html>
