<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.MelranexPreview" EnableEventValidation="false" %>
<%-- MelranexPreview (FID: a file or version): the document copied to the site's Temp folder and shown through the
     preview host (setting PreviewHost, which points at this site's ViewPdf.aspx). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Preview</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <iframe id="MyIframe" runat="server" style="width:100%;height:95vh;border:0"></iframe>
</form>
</body>
</html>
