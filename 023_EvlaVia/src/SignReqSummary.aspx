<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.SignReqSummary" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- A signature request of the sender (SignReqSummary.aspx?tokenid=<request>): its files, sender, status, dates, password and expiry, and its event log (exported through mnuExporter); OK posts back "UPDATEEXPIRY_PSWD" to save the password and expiry. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Signature request</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Files" />
  <dx:ASPxTokenBox ID="tknfilename" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Sender" />
  <dx:ASPxLabel ID="lblSender" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel4" runat="server" Text="Status" />
  <dx:ASPxLabel ID="lblStatus" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Created" />
  <dx:ASPxLabel ID="lblcreated_date" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel8" runat="server" Text="Options" />
  <dx:ASPxCheckBox ID="chkPassword" runat="server" Text="Require password" />
  <dx:ASPxTextBox ID="txtpswd" runat="server" Password="true" OnPreRender="txtPassword_PreRender" />
  <dx:ASPxCheckBox ID="chkExpiry" runat="server" Text="Expires on" />
  <dx:ASPxDateEdit ID="dtExpiry" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel9" runat="server" Text="Events" />
  <dx:ASPxLabel ID="ASPxLabel5" runat="server" Text="Token" />
  <dx:ASPxLabel ID="lblToken" runat="server" />
  <dx:ASPxGridViewExporter ID="exporter" runat="server" GridViewID="gdEventLog" />
  <dx:ASPxGridView ID="gdEventLog" runat="server" OnDataBinding="gvEvent_DataBinding"><Columns><dx:GridViewDataTextColumn FieldName="SRNO" Caption="No." /><dx:GridViewDataTextColumn FieldName="FILEID" Visible="false" /><dx:GridViewDataTextColumn FieldName="FILENAME" Caption="File" /><dx:GridViewDataTextColumn FieldName="ACTIVITYDATE" Caption="Date" /><dx:GridViewDataTextColumn FieldName="IPADRESS" Caption="IP address" /><dx:GridViewDataTextColumn FieldName="DEVICE" Caption="Device" /><dx:GridViewDataTextColumn FieldName="ACTIVITY" Caption="Activity" /><dx:GridViewDataTextColumn FieldName="RECIPIENTNAME" Caption="Recipient" /></Columns></dx:ASPxGridView>
  <dx:ASPxMenu ID="mnuExporter" runat="server" OnItemClick="mnuExporter_ItemClick"><Items><dx:MenuItem Text="Export"><Items><dx:MenuItem Name="TIPDF" Text="PDF" /><dx:MenuItem Name="TIXLS" Text="XLS" /><dx:MenuItem Name="TIXLSX" Text="XLSX" /><dx:MenuItem Name="TIRTF" Text="RTF" /><dx:MenuItem Name="TICSV" Text="CSV" /></Items></dx:MenuItem></Items></dx:ASPxMenu>
  <dx:ASPxButton ID="btnOK" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','UPDATEEXPIRY_PSWD');}" />
</form>
</body>
</html>
