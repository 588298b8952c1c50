<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFSelectIndex" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The indexes a transition sets (WFSelectIndex.aspx?UNIKEY=<key>&PROPID=<ids>&PROPVAL=<values ♠-separated>): the
     properties with their values; the callback of cbPnlMenu hands back the chosen ids, values and display text
     (cpPropertyIDs, cpPropertyValues, cpDisplayValue), which OK hands to the actions control that opened the page
     (IndexSelected_<key>). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Indexes</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function HideProcessWindow() { if (window.parent && window.parent !== window && window.parent.HideProcessWindow) window.parent.HideProcessWindow(); }
  function Caller(name) { return window.parent[name + '_' + new URLSearchParams(location.search).get('UNIKEY')]; }
  function IndexesSaved(s, e) { if (s.cpPropertyIDs !== undefined) Caller('IndexSelected')(s.cpPropertyIDs, s.cpPropertyValues, s.cpDisplayValue); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:HiddenField ID="hdnPropertyIDs" runat="server" />
  <asp:HiddenField ID="hdnPropertyValues" runat="server" />
  <asp:HiddenField ID="hdnDisplayValue" runat="server" />
  <dx:ASPxCallbackPanel ID="cbPnlMenu" runat="server" ClientInstanceName="_cbPnlMenu" OnCallback="cbPnlMenu_Callback" ClientSideEvents-EndCallback="IndexesSaved">
    <dx:ASPxGridView ID="GrdMain" runat="server" KeyFieldName="PROPERTYID" AutoGenerateColumns="false" OnHtmlRowCreated="GrdMain_HtmlRowCreated" OnDataBinding="GrdMain_DataBinding"><Columns>
      <dx:GridViewDataColumn FieldName="FLG" Caption=" "><DataItemTemplate><dx:ASPxCheckBox ID="chkAdd" runat="server" Checked='<%# Convert.ToBoolean(Eval("FLG")) %>' /></DataItemTemplate></dx:GridViewDataColumn>
      <dx:GridViewDataTextColumn FieldName="PROPERTYNAME" Caption="Index" />
      <dx:GridViewDataColumn FieldName="DTPROPERTYVALUE" Caption="Value"><DataItemTemplate>
        <dx:ASPxButtonEdit ID="btnTextEdit" runat="server" /><dx:ASPxButtonEdit ID="btnDateEdit" runat="server" NullText="dd/mm/yyyy" />
        <dx:ASPxComboBox ID="cmbStatic" runat="server" /><dx:ASPxComboBox ID="cmbDyUser" runat="server" />
      </DataItemTemplate></dx:GridViewDataColumn>
    </Columns></dx:ASPxGridView>
  </dx:ASPxCallbackPanel>
  <dx:ASPxButton ID="btnOK" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ _cbPnlMenu.PerformCallback('Save'); }" />
  <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ Caller('ClosePicker')(); }" />
  <dx:ASPxPopupMenu ID="ContextTextEdit" runat="server" />
  <dx:ASPxPopupMenu ID="ContextDateEdit" runat="server" />
</form>
</body>
</html>
