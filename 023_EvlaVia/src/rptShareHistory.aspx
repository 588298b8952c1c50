<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.rptShareHistory" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.XtraReports.Web" TagPrefix="dxr" %>
<%-- The history report of a shared link (LINK=SL), a request link (LINK=RL) or a signature request (LINK=SR) of TOKENID, in the document viewer. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Link history</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dxr:ASPxDocumentViewer ID="ASPxDocumentViewer1" runat="server" />
</form>
</body>
</html>
