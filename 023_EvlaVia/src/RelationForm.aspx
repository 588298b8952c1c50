<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.RelationForm" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- RelationForm (FID=<file or folder>): the items related to it, in the controls its code-behind declares (plainest
     working markup). New opens the document browser and posts "NewRelation<id>,<id>..." with the documents picked,
     Delete posts "DeleteRelation<id>#<id>..." with the rows chosen in the grid. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Relations</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
function HideProcessWindow() { }
// New relation: the document browser (several items) hands the chosen ids to AddDocs
function OpenDocBrowser() { window.open('DocumentBrowser.aspx?openmode=3', 'DocBrowser', 'width=700,height=560'); }
function AddDocs(ids) { if (ids) __doPostBack('', 'NewRelation' + ids); }
function RelationFocused(s, e) { if (s.GetFocusedRowIndex() >= 0) ToolBarRelation.GetItemByName('DeleteRelation').SetEnabled(true); }
function DeleteRelation() {
  var ids = [];
  document.querySelectorAll('#_GridviewRelation tr.dxgvFocusedRow').forEach(function (r) { ids.push(r.getAttribute('data-key')); });
  if (ids.length > 0) __doPostBack('', 'DeleteRelation' + ids.join('#'));
}
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPRelation" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxMenu ID="ToolBarRelation" runat="server" ClientSideEvents-ItemClick="function(s, e) { if (e.item.name == 'NewRelation') OpenDocBrowser(); else DeleteRelation(); }"><Items>
      <dx:MenuItem Name="NewRelation" Text="New relation" />
      <dx:MenuItem Name="DeleteRelation" Text="Remove relation" />
    </Items></dx:ASPxMenu>
    <%-- a row clicked (the grid's focused row, also as the page comes back from the click) enables Remove --%>
    <dx:ASPxGridView ID="_GridviewRelation" runat="server" KeyFieldName="FFID" AutoGenerateColumns="false" ClientSideEvents-FocusedRowChanged="RelationFocused" ClientSideEvents-Init="RelationFocused"
        OnHtmlRowCreated="_GridviewRelation_HtmlRowCreated" OnHtmlDataCellPrepared="_GridviewRelation_HtmlDataCellPrepared">
      <Columns>
        <dx:GridViewDataColumn FieldName="ICON" Caption=" " />
        <dx:GridViewDataTextColumn FieldName="NAME" Caption="Name" />
        <dx:GridViewDataTextColumn FieldName="FNAME" Caption="Path" />
      </Columns>
    </dx:ASPxGridView>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server" HeaderText="Documents"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="ASPxPopupControl2" runat="server" />
</form>
</body>
</html>
