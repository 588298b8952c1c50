<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.eForms.Success" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The page after an e-form is submitted (a new submission offered). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Submitted</title><link rel="stylesheet" href="../css/site.css" /></head>
<body>
<form id="form2" runat="server">
  <asp:ScriptManager ID="ScriptManager2" runat="server" EnablePageMethods="true" />
  <div id="idSubmitFrm_Cont" runat="server"></div>
  <asp:UpdatePanel ID="upNewSubmission" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:Localize ID="Localize1" runat="server" />
  <asp:Localize ID="Localize2" runat="server" />
</form>
</body>
</html>
