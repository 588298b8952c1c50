<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.pdfblob" EnableEventValidation="false" %>
<%-- pdfblob: sends a document's content for the viewers (FID and FNAME; TOKENID: a signature request's file; FPATH:
     a file in the site's Upload folder; else the document the explorer previews, the session's PREVFILEID). --%>
<html><head runat="server"><title></title></head><body><form id="form1" runat="server"></form></body></html>
