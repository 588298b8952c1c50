<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.VersionViewer" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- VersionViewer (FID): the current and the kept versions of a document; its controls in their plainest working markup,
     with the events it handles (postback arguments RefreshVersions, DeleteVersion#<version id>##<version>); each row's
     status image is the template control "img" its HtmlRowCreated sets. A row's menu (popVersion) opens its note
     (VersionNote, Mode U) in WinVersionNotes or deletes a kept version (the current one's id is the document's). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Versions</title><link rel="stylesheet" href="css/site.css" /><script type="text/javascript">
  function HideProcessWindow() { }
  document.addEventListener('contextmenu', function (x) {
    var row = x.target.closest('#GrdMain tr[data-key]'), m = document.getElementById('popVersion'); if (!row || !m) return;
    x.preventDefault();
    document.querySelectorAll('#GrdMain tr[data-key]').forEach(function (r) { r.className = r.className.replace(/\s*dxgvFocusedRow/g, '') + (r == row ? ' dxgvFocusedRow' : ''); });
    m.querySelector('[data-item-name=Delete]').style.display = row.getAttribute('data-key').length > 10 ? '' : 'none';
    m.style.cssText = 'display:block;position:fixed;background:#fff;border:1px solid #888;z-index:900;left:' + x.clientX + 'px;top:' + x.clientY + 'px';
  });
  document.addEventListener('click', function (x) { var m = document.getElementById('popVersion'); if (m && !x.target.closest('#popVersion')) m.style.display = 'none'; });
  document.addEventListener('DOMContentLoaded', function () { document.getElementById('popVersion').style.display = 'none'; });
  function VersionMenu(name) {
    var r = document.querySelector('#GrdMain tr.dxgvFocusedRow[data-key]'), id = r && r.getAttribute('data-key');
    document.getElementById('popVersion').style.display = 'none';
    if (!r) return;
    if (name == 'Notes') { WinVersionNotes.SetContentUrl('VersionNote.aspx?FID=' + encodeURIComponent(id) + '&Mode=U'); WinVersionNotes.Show(); }
    else if (name == 'Delete' && confirm('Delete this version?')) __doPostBack('', 'DeleteVersion#' + id + '##' + r.querySelector('[data-field=VERSION]').textContent);
  }
  // the note window done with (VersionNote's CloseMain, or its note saved: RefreshGrid): the versions again
  function RefreshVersions() { WinVersionNotes.Hide(); __doPostBack('', 'RefreshVersions'); }
  function RefreshGrid() { RefreshVersions(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPVersions" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxMenu ID="ToolBarMain" runat="server" />
    <dx:ASPxMenu ID="mnuExporter" runat="server" OnItemClick="mnuExporter_ItemClick"><Items>
      <dx:MenuItem Name="TIPDF" Text="PDF" /><dx:MenuItem Name="TIXLS" Text="XLS" /><dx:MenuItem Name="TIXLSX" Text="XLSX" /><dx:MenuItem Name="TIRTF" Text="RTF" /><dx:MenuItem Name="TICSV" Text="CSV" />
    </Items></dx:ASPxMenu>
    <dx:ASPxGridViewExporter ID="exporter" runat="server" GridViewID="GrdMain" />
    <dx:ASPxGridView ID="GrdMain" runat="server" KeyFieldName="FILEID" AutoGenerateColumns="false" OnDataBinding="GrdVersionViewer_DataBinding"
        OnHtmlDataCellPrepared="GrdMain_HtmlDataCellPrepared" OnHtmlRowCreated="GrdMain_HtmlRowCreated">
      <Columns>
        <dx:GridViewDataColumn FieldName="ICON" Caption=" " />
        <dx:GridViewDataColumn FieldName="FLAGIMAGEID" Caption="Status"><DataItemTemplate><asp:Image ID="img" runat="server" /></DataItemTemplate></dx:GridViewDataColumn>
        <dx:GridViewDataTextColumn FieldName="SAVEASEXTNAME" Caption="Name" />
        <dx:GridViewDataTextColumn FieldName="VERSION" Caption="Version" />
        <dx:GridViewDataTextColumn FieldName="DISPLAYSIZE" Caption="Size" />
        <dx:GridViewDataTextColumn FieldName="FILECREATEDATE" Caption="Date" />
        <dx:GridViewDataTextColumn FieldName="FILEID" Visible="false" />
      </Columns>
    </dx:ASPxGridView>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPopupMenu ID="popVersion" runat="server" ClientSideEvents-ItemClick="function(s,e){ VersionMenu(e.item.name); }"><Items><dx:MenuItem Name="Notes" Text="Version notes" /><dx:MenuItem Name="Delete" Text="Delete" /></Items></dx:ASPxPopupMenu>
  <dx:ASPxPopupControl ID="WinVersionNotes" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl6" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="GeneralWindowSharedLink" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl18" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
