<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.ViewPDF" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Src="~/Controls/PDFViewer.ascx" TagName="PDFViewer" TagPrefix="uc" %>
<%-- ViewPdf (file: the address of a PDF, e.g. pdfblob.aspx?FID=<file>&FNAME=<name>): the PDF in the browser's viewer,
     shown from the browser's copy (pdfblob sends it as an attachment, which the frame would download). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>PDF</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function showFile(file) { var f = document.getElementById('pdfviewer1_ifrmPDFViewer'); f.style.width = '100%'; f.style.height = '95vh';
    fetch(file).then(function (r) { return r.blob(); }).then(function (b) { f.src = URL.createObjectURL(new Blob([b], { type: 'application/pdf' })); }); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxHiddenField ID="hdnPDFFileData" runat="server" />
  <uc:PDFViewer ID="pdfviewer1" runat="server" />
</form>
</body>
</html>
