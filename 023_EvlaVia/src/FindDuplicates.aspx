<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.FindDuplicates" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The files that share a name or a size under a folder (the whole vault unless "SearchFromFolder##<id>##<name>" chose one): "FIND" lists them (procedure FIND_DUPLICATES), "Delete##<ids>" deletes the chosen ones; mnuExporter exports the list. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Find duplicates</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function HideProcessWindow() { }
  function DeleteSelected() {
    var ids = [], boxes = document.querySelectorAll('input[name=dupSel]:checked');
    for (var i = 0; i < boxes.length; i++) ids.push(boxes[i].value);
    if (ids.length > 0 && confirm('Delete the selected files?')) __doPostBack('', 'Delete##' + ids.join(','));
  }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="Scriptmanager1" runat="server" />
  <dx:ASPxGridViewExporter ID="exporter" runat="server" GridViewID="grdDuplicateFiles" />
  <asp:UpdatePanel ID="upFindDuplicate" runat="server" UpdateMode="Conditional" OnUnload="upFindDuplicate_Unload"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxRoundPanel ID="rdPnl" runat="server" HeaderText="Find duplicates" />
  <dx:ASPxLabel ID="lblLocation" runat="server" Text="Look in" />
  <dx:ASPxButtonEdit ID="btnLocation" runat="server" Text="Melranex" ReadOnly="true" />
  <dx:ASPxLabel ID="lblDuplicateBy" runat="server" Text="Duplicate by" />
  <dx:ASPxRadioButtonList ID="rbtnDuplicateBy" runat="server" SelectedIndex="0"><Items>
    <dx:ListEditItem Text="Name" Value="0" /><dx:ListEditItem Text="Size" Value="1" />
  </Items></dx:ASPxRadioButtonList>
  <dx:ASPxButton ID="btnFind" runat="server" Text="Find" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','FIND');}" />
  <dx:ASPxGridView ID="grdDuplicateFiles" runat="server" KeyFieldName="FID" OnDataBound="grdDuplicateFiles_DataBound" OnHtmlRowCreated="grdDuplicateFiles_HtmlRowCreated" OnDataBinding="grdDuplicateFiles_DataBinding" OnCustomColumnSort="grdDuplicateFiles_CustomColumnSort">
    <Columns>
      <dx:GridViewDataTextColumn Name="ICON" FieldName="FID" Caption=" "><DataItemTemplate>
        <input type="checkbox" name="dupSel" value='<%# Eval("FID") %>' /><asp:Image ID="img" runat="server" />
      </DataItemTemplate></dx:GridViewDataTextColumn>
      <dx:GridViewDataTextColumn FieldName="FILENAME" Caption="Name" /><dx:GridViewDataTextColumn FieldName="FILESIZE" Caption="Size" />
      <dx:GridViewDataTextColumn FieldName="DOCID" Caption="Document ID" /><dx:GridViewDataTextColumn FieldName="LOCATION" Caption="Location" />
    </Columns>
  </dx:ASPxGridView>
  <asp:UpdatePanel ID="UpdatePanel1" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxMenu ID="mnuExporter" runat="server" OnItemClick="mnuExporter_ItemClick"><Items><dx:MenuItem Text="Export"><Items><dx:MenuItem Name="TIPDF" Text="PDF" /><dx:MenuItem Name="TIXLS" Text="XLS" /><dx:MenuItem Name="TIXLSX" Text="XLSX" /><dx:MenuItem Name="TIRTF" Text="RTF" /><dx:MenuItem Name="TICSV" Text="CSV" /></Items></dx:MenuItem></Items></dx:ASPxMenu>
  <button type="button" onclick="DeleteSelected();">Delete</button>
  <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false" ClientSideEvents-Click="function(){ if (window.opener) window.close(); else if (parent.HideGeneralWindow) parent.HideGeneralWindow(); }" />
  <dx:ASPxPopupMenu ID="popViewDelete" runat="server" />
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
