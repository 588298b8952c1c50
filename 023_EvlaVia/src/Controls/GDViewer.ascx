<%@ Control Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Controls.GDViewer" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The image preview: the controls its code-behind declares, in their plainest markup. --%>
<dx:ASPxHiddenField ID="hdnControlSize" runat="server" />
<%-- each page an image of the document being previewed, as pdfblob sends it (an image file shows as itself) --%>
<dx:ASPxDataView ID="dvDocument" runat="server"><ItemTemplate><img alt="" style="max-width:100%" src="pdfblob.aspx?t=<%# DateTime.Now.Ticks %>" /></ItemTemplate></dx:ASPxDataView>
