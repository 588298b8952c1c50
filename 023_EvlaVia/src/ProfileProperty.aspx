<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.ProfileProperty" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- ProfileProperty: the profiles and the indexes, in the controls its code-behind declares (plainest working markup).
     A row clicked is chosen; Add and Edit open AddProfile.aspx / AddProperties.aspx (ID=-1 for a new one), whose save
     refreshes the lists ("REFRESH"); Delete posts "DEL_PROF<profile>" or "DEL_PROP<index>". --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Profiles and indexes</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
function HideProcessWindow() { }
function showerrormessage(text) { alert(text); }
function chosen(grid) { var row = document.querySelector('#' + grid + ' tr.dxgvFocusedRow'); return row ? row.getAttribute('data-key') : null; }
function OpenEditor(page, grid) {
  var id = grid ? chosen(grid) : '-1';
  if (id) window.open(page + '?ID=' + id, page.replace('.aspx', ''));
}
function DeleteChosen(grid, command) { var id = chosen(grid); if (id && confirm('Delete?')) __doPostBack('', command + id); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxPageControl ID="ASPxPageControl1" runat="server" OnActiveTabChanged="ASPxPageControl1_ActiveTabChanged"><TabPages><dx:TabPage Name="Profiles" Text="Profiles" /><dx:TabPage Name="Indexes" Text="Indexes" /></TabPages></dx:ASPxPageControl>
  <asp:UpdatePanel ID="UPProperties" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <fieldset><legend>Profiles</legend>
      <dx:ASPxGridView ID="ASPxGVProfile" runat="server" KeyFieldName="PROFILEID" AutoGenerateColumns="false">
        <Columns><dx:GridViewDataTextColumn FieldName="PROFILENAME" Caption="Name" /><dx:GridViewDataTextColumn FieldName="PROFILEDESC" Caption="Description" /></Columns>
      </dx:ASPxGridView>
      <dx:ASPxButton ID="btnProfAdd" runat="server" Text="Add" AutoPostBack="false" ClientSideEvents-Click="function(){OpenEditor('AddProfile.aspx');}" />
      <dx:ASPxButton ID="btnProfEdit" runat="server" Text="Edit" AutoPostBack="false" ClientSideEvents-Click="function(){OpenEditor('AddProfile.aspx', 'ASPxGVProfile');}" />
      <dx:ASPxButton ID="btnProfDelete" runat="server" Text="Delete" AutoPostBack="false" ClientSideEvents-Click="function(){DeleteChosen('ASPxGVProfile', 'DEL_PROF');}" />
    </fieldset>
    <fieldset><legend>Indexes</legend>
      <dx:ASPxGridView ID="ASPxGVIndex" runat="server" KeyFieldName="PROPERTYID" AutoGenerateColumns="false">
        <Columns><dx:GridViewDataTextColumn FieldName="PROPERTYNAME" Caption="Name" /><dx:GridViewDataTextColumn FieldName="PROPERTYDESC" Caption="Description" /><dx:GridViewDataTextColumn FieldName="DATATYPE" Caption="Type" /></Columns>
      </dx:ASPxGridView>
      <dx:ASPxButton ID="btnPropAdd" runat="server" Text="Add" AutoPostBack="false" ClientSideEvents-Click="function(){OpenEditor('AddProperties.aspx');}" />
      <dx:ASPxButton ID="btnPropEdit" runat="server" Text="Edit" AutoPostBack="false" ClientSideEvents-Click="function(){OpenEditor('AddProperties.aspx', 'ASPxGVIndex');}" />
      <dx:ASPxButton ID="btnPropDel" runat="server" Text="Delete" AutoPostBack="false" ClientSideEvents-Click="function(){DeleteChosen('ASPxGVIndex', 'DEL_PROP');}" />
    </fieldset>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
