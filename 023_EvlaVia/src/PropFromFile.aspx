<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.PropFromFile" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- PropFromFile: index values from a CSV or XML file. The controls its code-behind declares, in their plainest working
     markup, with the events it handles: the chosen file is kept in the page's upload storage (UploadControlHelper); the
     post-back "FILLCOLUMNS♠<kept path>♠<name>" lists its columns. OK hands the column chosen to the index page that opened it
     (AddProperties: "ADDFROMCSV♠<column>♠<import the first row too>") and closes its window. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Index values from a file</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function Import() { if (!cmbColumn.GetValue()) return; parent.__doPostBack('', 'ADDFROMCSV♠' + cmbColumn.GetValue() + '♠' + (chkImport.GetChecked() ? 'TRUE' : 'FALSE')); parent._GeneralWindowNoRefresh.Hide(); }
</script></head>
<body>
<form id="form1" runat="server">
  <dx:ASPxHiddenField ID="HiddenField" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="File" />
  <dx:ASPxTextBox ID="txtFilename" runat="server" ReadOnly="true" />
  <dx:ASPxUploadControl ID="DocumentsUploadControl" runat="server" OnFileUploadComplete="DocumentsUploadControl_FileUploadComplete" onchange="__doPostBack('', '');" ClientSideEvents-FileUploadComplete="function(s,e){ var a = e.callbackData.split('♠'); __doPostBack('', 'FILLCOLUMNS♠' + a[0] + '♠' + a[2]); }" />
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Column" />
  <dx:ASPxComboBox ID="cmbColumn" runat="server" />
  <dx:ASPxCheckBox ID="chkImport" runat="server" Text="Import the first row too" />
  <dx:ASPxButton ID="btnImport" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ Import(); }" />
</form>
</body>
</html>
