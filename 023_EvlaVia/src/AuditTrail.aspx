<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.AuditTrail" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The audit trail: events by date, user, event kind and location, listed in gvEvent (its callback) and exported through mnuExporter. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Audit trail</title><link rel="stylesheet" href="css/site.css" /><script type="text/javascript">function HideProcessWindow() { }
// The User and Event lists open with Select All (value 0, FillUsers and FillEvents): ticking it ticks every item, unticking
// it (all ticked) clears them, and it is ticked while every item is, so that Show (DisplayAuditResultData) reads every item.
function AuditTrail_Lists() { return document.querySelectorAll('select[id$="lstUser"], select[id$="lstEvennt"]'); }
document.addEventListener('DOMContentLoaded', function () { AuditTrail_Lists().forEach(function (l) { l.allWas = l.options.length > 0 && l.options[0].selected; }); });
document.addEventListener('change', function (x) {
  var l = x.target; if (Array.prototype.indexOf.call(AuditTrail_Lists(), l) < 0 || !l.options.length) return;
  var all = l.options[0], rest = Array.prototype.slice.call(l.options, 1), every = rest.every(function (o) { return o.selected; });
  if (all.selected != l.allWas) { if (all.selected || every) rest.forEach(function (o) { o.selected = all.selected; }); }
  else all.selected = every;
  l.allWas = all.selected;
});
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxRoundPanel ID="rpnlAuditTrail" runat="server" HeaderText="Audit trail">
    <table id="tblCriteria" runat="server">
      <tr><td><dx:ASPxCheckBox ID="chkDate" runat="server" Text="Date" AutoPostBack="true" OnCheckedChanged="chkDate_CheckedChanged" /></td>
          <td><dx:ASPxLabel ID="lblfromdate" runat="server" Text="From" /> <dx:ASPxDateEdit ID="dtFromDate" runat="server" />
              <dx:ASPxLabel ID="lbltodate" runat="server" Text="To" /> <dx:ASPxDateEdit ID="dtToDate" runat="server" /></td></tr>
      <tr><td><dx:ASPxLabel ID="lblUserName" runat="server" Text="User" /></td><td><dx:ASPxDropDownEdit ID="chkUser" runat="server"><DropDownWindowTemplate><dx:ASPxListBox ID="lstUser" runat="server" SelectionMode="CheckColumn" /></DropDownWindowTemplate></dx:ASPxDropDownEdit></td></tr>
      <tr><td><dx:ASPxLabel ID="lblEvent" runat="server" Text="Event" /></td><td><dx:ASPxDropDownEdit ID="chklstEvent" runat="server"><DropDownWindowTemplate><dx:ASPxListBox ID="lstEvennt" runat="server" SelectionMode="CheckColumn" /></DropDownWindowTemplate></dx:ASPxDropDownEdit></td></tr>
      <tr><td><dx:ASPxLabel ID="lblLocation" runat="server" Text="Location" /></td><td><dx:ASPxButtonEdit ID="btnLocation" runat="server" /></td></tr>
    </table>
    <asp:HiddenField ID="HDNMODE" runat="server" /><asp:HiddenField ID="HDNFFID" runat="server" />
    <dx:ASPxButton ID="btnShowAuditTrail" runat="server" Text="Show" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('gvEvent','');}" />
  </dx:ASPxRoundPanel>
  <dx:ASPxGridViewExporter ID="exporter" runat="server" GridViewID="gvEvent" />
  <dx:ASPxRoundPanel ID="rpnlGrdEvent" runat="server" HeaderText="Events">
    <dx:PanelContent ID="pnlGridContent" runat="server">
      <dx:ASPxGridView ID="gvEvent" runat="server" OnCustomCallback="gvEvent_CustomCallback" OnHtmlRowPrepared="gvEvent_HtmlRowPrepared" OnHtmlDataCellPrepared="gvEvent_HtmlDataCellPrepared" OnDataBinding="gvEvent_DataBinding" />
    </dx:PanelContent>
  </dx:ASPxRoundPanel>
  <dx:ASPxMenu ID="mnuExporter" runat="server" AutoPostBack="true" OnItemClick="mnuExporter_ItemClick"><Items><dx:MenuItem Name="TIPDF" Text="PDF" /><dx:MenuItem Name="TIXLS" Text="XLS" /><dx:MenuItem Name="TIXLSX" Text="XLSX" /><dx:MenuItem Name="TIRTF" Text="RTF" /><dx:MenuItem Name="TICSV" Text="CSV" /></Items></dx:ASPxMenu>
  <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ parent.HideGeneralWindow(); }" />
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
