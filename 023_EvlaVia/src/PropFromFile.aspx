<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.PropFromFile" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- PropFromFile: index values from a CSV or XML file. The controls its code-behind declares, in their plainest working
     markup, with the events it handles: the chosen file is kept in the page's upload storage (UploadControlHelper); the
     post-back "FILLCOLUMNS♠<kept path>♠<name>" lists its columns. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Index values from a file</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <dx:ASPxHiddenField ID="HiddenField" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="File" />
  <dx:ASPxTextBox ID="txtFilename" runat="server" ReadOnly="true" />
  <dx:ASPxUploadControl ID="DocumentsUploadControl" runat="server" OnFileUploadComplete="DocumentsUploadControl_FileUploadComplete" />
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Column" />
  <dx:ASPxComboBox ID="cmbColumn" runat="server" />
  <dx:ASPxCheckBox ID="chkImport" runat="server" Text="Import" />
  <dx:ASPxButton ID="btnImport" runat="server" Text="OK" OnClick="SubmitButton_Click" />
</form>
</body>
</html>
