<%@ Control Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Controls.GDViewer" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The image preview: the controls its code-behind declares, in their plainest markup. --%>
<dx:ASPxHiddenField ID="hdnControlSize" runat="server" />
<dx:ASPxDataView ID="dvDocument" runat="server" />
