<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.EmailSenderJobList" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web.ASPxHtmlEditor" TagPrefix="dxhe" %>
<%-- The user's scheduled e-mail jobs (a licence-limited menu) and their sending log: "DELItem" deletes the ticked jobs, "REFRESH" lists again, "FillDetails##<log id>" shows a sent message, "DeleteLogs##<date>" deletes the log up to a date; a job opens in EmailSender.aspx. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>E-mail jobs</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function Post(arg) { __doPostBack('', arg); }
  function EditJob() { var b = document.querySelector('input[name=jobSel]:checked'); if (b) window.location.href = 'EmailSender.aspx?MODE=EDIT&ID=' + encodeURIComponent(b.value); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPProperties" runat="server" UpdateMode="Conditional" OnUnload="UpdatePanel1_Unload"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPanel ID="pnlMenu" runat="server" />
  <dx:ASPxListBox ID="lstUG" runat="server" />
  <dx:ASPxPanel ID="pnlTitle" runat="server" />
  <dx:ASPxImage ID="imgTitle" runat="server" />
  <dx:ASPxLabel ID="lblTitle" runat="server" Text="E-mail jobs" />
  <dx:ASPxMenu ID="mnuExporter" runat="server" OnItemClick="mnuExporter_ItemClick" />
  <dx:ASPxPageControl ID="pgCtrlUG" runat="server" />
  <dx:ASPxGridView ID="ASPxGVProfile" runat="server" KeyFieldName="JOBID">
    <Columns>
      <dx:GridViewDataTextColumn FieldName="JOBID" Caption=" "><DataItemTemplate><input type="checkbox" name="jobSel" value='<%# Eval("JOBID") %>' /></DataItemTemplate></dx:GridViewDataTextColumn>
      <dx:GridViewDataTextColumn FieldName="JOBNAME" Caption="Job" />
    </Columns>
  </dx:ASPxGridView>
  <dx:ASPxButton ID="ASPxButton7" runat="server" Text="New" AutoPostBack="false" ClientSideEvents-Click="function(){window.location.href='EmailSender.aspx?MODE=ADD&ID=0';}" />
  <dx:ASPxButton ID="ASPxButton8" runat="server" Text="Edit" AutoPostBack="false" ClientSideEvents-Click="function(){EditJob();}" />
  <dx:ASPxButton ID="ASPxButton9" runat="server" Text="Delete" AutoPostBack="false" ClientSideEvents-Click="function(){Post('DELItem');}" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Delete the log up to" />
  <dx:ASPxDateEdit ID="dtval" runat="server" />
  <dx:ASPxButton ID="btnEmailLogs" runat="server" Text="Delete log" AutoPostBack="false" ClientSideEvents-Click="function(){Post('DeleteLogs##'+document.getElementById('dtval').value);}" />
  <asp:UpdatePanel ID="upEmailLog" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxGridView ID="gvEmailLog" runat="server" KeyFieldName="ID">
    <Columns>
      <dx:GridViewDataTextColumn FieldName="JOBNAME" Caption="Job" />
      <dx:GridViewDataTextColumn FieldName="STATUS" Caption="Status" />
      <dx:GridViewDataTextColumn FieldName="SENTDATE" Caption="Sent" />
      <dx:GridViewDataTextColumn FieldName="FROMEMAIL" Caption="From" />
      <dx:GridViewDataTextColumn FieldName="TOEMAIL" Caption="To" />
      <dx:GridViewDataTextColumn FieldName="SUBJECT" Caption="Subject" />
    </Columns>
  </dx:ASPxGridView>
  <asp:UpdatePanel ID="upChildPanel" runat="server" UpdateMode="Conditional" OnUnload="upChildPanel_Unload"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPageControl ID="ASPxPageControl1" runat="server" />
  <dx:ASPxLabel ID="lblAttachments" runat="server" Text="Attachments" />
  <dx:ASPxTextBox ID="txtAttachments" runat="server" ReadOnly="true" />
  <dxhe:ASPxHtmlEditor ID="HTMLMessage" runat="server" />
  <dxhe:ASPxHtmlEditor ID="ErrorMessage" runat="server" />
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
