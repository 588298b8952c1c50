<%@ Control Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Controls.RTFViewerNew" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web.ASPxRichEdit" TagPrefix="dxre" %>
<%-- The document preview: the controls its code-behind declares, in their plainest markup. --%>
<img id="fullscreenbutton" runat="server" alt="" src="~/images/blank.png" />
<dxre:ASPxRichEdit ID="rtfViewer" runat="server" />
