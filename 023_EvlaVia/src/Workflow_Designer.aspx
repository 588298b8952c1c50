<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFDesigner" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The graphical workflow designer (Workflow_Designer.aspx?MODE=N|E&WFID=<id>): the drawing is client script (not
     here); it calls the page methods (AddNewStep, GetSteps, DeleteStep, ...) on the workflow in the session and opens
     WFNewWorkflow/WFNewStep/WFNewTransition with OPFROM=D. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Workflow designer</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <dx:ASPxMenu ID="ToolbarMain" runat="server"><Items><dx:MenuItem Name="TIPROPERTIES" Text="Properties" /><dx:MenuItem Name="TINEWSTEP" Text="New step" /><dx:MenuItem Name="TISAVE" Text="Save" /></Items></dx:ASPxMenu>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="ASPxPopupControl1" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl1" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="ASPxPopupControl2" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl2" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
