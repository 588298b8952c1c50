<%@ Control Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Controls.dvEmailReader" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web.ASPxHtmlEditor" TagPrefix="dxhe" %>
<%-- The e-mail preview: the controls its code-behind declares, in their plainest markup. --%>
<dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Subject:" /> <dx:ASPxLabel ID="lblSubject" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="From:" /> <dx:ASPxLabel ID="lblFrom" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Sent:" /> <dx:ASPxLabel ID="lblSent" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel4" runat="server" Text="To:" /> <dx:ASPxLabel ID="lblTo" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel5" runat="server" Text="Cc:" /> <dx:ASPxLabel ID="lblCc" runat="server" /><br />
<dx:ASPxDataView ID="dvAttachment" runat="server" />
<dxhe:ASPxHtmlEditor ID="heEmail" runat="server" />
