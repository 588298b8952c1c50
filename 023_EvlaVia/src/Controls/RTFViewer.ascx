<%@ Control Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Controls.RTFViewer" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web.ASPxHtmlEditor" TagPrefix="dxhe" %>
<%-- The text-document preview of the shared-link page: the editor its code-behind declares, in its plainest markup. --%>
<dxhe:ASPxHtmlEditor ID="heRTF" runat="server" />
