<%@ Control Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Controls.XLSViewer" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web.ASPxSpreadsheet" TagPrefix="dxss" %>
<%-- The spreadsheet preview: the controls its code-behind declares, in their plainest markup. --%>
<img id="fullscreenbutton" runat="server" alt="" src="~/images/blank.png" />
<dxss:ASPxSpreadsheet ID="Spreadsheet" runat="server" />
