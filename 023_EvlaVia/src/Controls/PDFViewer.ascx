<%@ Control Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Controls.PDFViewer" %>
<%-- The PDF preview: the frame its code-behind declares (HtmlGenericControl, see PDFViewer.ascx.designer.cs). --%>
<iframe id="ifrmPDFViewer" runat="server"></iframe>
