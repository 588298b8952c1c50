<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.ColumnsResize" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- ColumnsResize (FDID=<folder>): the explorer grid's columns with their widths, in the controls its code-behind
     declares (plainest working markup); OK stores the widths typed and asks the explorer to draw its grid again. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Column widths</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
function btnClose_Refresh() {
  var page = window.opener || window.parent;
  if (page && page !== window && page.__doPostBack) page.__doPostBack('', 'FillGrid_EXPLORERMODE##');
  if (window.opener) window.close();
}
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxGridView ID="GrdResize" runat="server" KeyFieldName="COLUMNNAME" AutoGenerateColumns="false" OnHtmlRowCreated="GrdResize_HtmlRowCreated" OnDataBinding="GrdResize_DataBinding">
    <Columns>
      <dx:GridViewDataTextColumn FieldName="COLUMNCAP" Caption="Column" />
      <dx:GridViewDataColumn FieldName="COLUMNSIZE" Caption="Width"><DataItemTemplate>
        <dx:ASPxTextBox ID="txtSize" runat="server" Text='<%# Eval("COLUMNSIZE") %>' />
      </DataItemTemplate></dx:GridViewDataColumn>
    </Columns>
  </dx:ASPxGridView>
  <dx:ASPxButton ID="btnOK" runat="server" Text="OK" OnClick="btnOK_Click" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){window.close();}" />
</form>
</body>
</html>
