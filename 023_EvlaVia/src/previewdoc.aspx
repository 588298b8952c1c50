<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.previewdoc" EnableEventValidation="false" %>
<%@ Register Src="~/Controls/XLSViewer.ascx" TagName="XLSViewer" TagPrefix="uc" %>
<%@ Register Src="~/Controls/RTFViewerNew.ascx" TagName="RTFViewerNew" TagPrefix="uc" %>
<%-- previewdoc (FILEID, FILENAME, DOCTYPE RTF or SpreadSheet, MODE: the height): a text or spreadsheet document in full
     size. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Preview</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <uc:XLSViewer ID="xlsviewer1" runat="server" />
  <uc:RTFViewerNew ID="rtfviewernew1" runat="server" />
</form>
</body>
</html>
