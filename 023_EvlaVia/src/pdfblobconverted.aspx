<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.pdfblobconverted" EnableEventValidation="false" %>
<%-- pdfblobconverted: sends a document (FID and FNAME, or TOKENID) converted to PDF for the PDF viewer. --%>
<html><head runat="server"><title></title></head><body><form id="form1" runat="server"></form></body></html>
