<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.DigitalSignature" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Digital signature of a file (DigitalSignature.aspx?FID=<file>): the files to sign in ASPxListBox1 (the post-back "AddFile<ids>" adds more). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Digital signature</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <dx:ASPxImage ID="ASPxImage1" runat="server" />
  <dx:ASPxListBox ID="ASPxListBox1" runat="server" OnInit="ASPxListBox1_Init" />
  <dx:ASPxButton ID="btnAddMoreFiles" runat="server" />
  <dx:ASPxGridView ID="ASPxGridView1" runat="server" />
  <dx:ASPxButton ID="ASPxButton1" runat="server" />
  <dx:ASPxButton ID="ASPxButton2" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" />
  <dx:ASPxTextBox ID="ASPxTextBox1" runat="server" />
  <dx:ASPxMemo ID="ASPxMemo1" runat="server" />
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" />
</form>
</body>
</html>
