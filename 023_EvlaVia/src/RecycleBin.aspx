<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.RecycleBin" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- RecycleBin (Main's "Recycle bin"): the controls its code-behind declares, in their plainest working markup. Delete,
     restore and empty are the callback panel's parameters Delete, Restore and EmptyBin (the toolbar's items send them; the
     toolbar stands outside the update panel, whose refresh would drop its client handler); a row clicked is selected and
     enables Delete and Restore (the code-behind disables them after each bind). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Recycle bin</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
// a focused row (clicked, or kept by the post-back the click makes) enables Delete and Restore
function RecycleBin_RowFocused(s, e) { if (s.GetFocusedRowIndex() >= 0) ['Delete', 'Restore'].forEach(function (n) { ToolBarRecycleBin.GetItemByName(n).SetEnabled(true); }); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxCallbackPanel ID="callbackProfile" runat="server" OnCallback="callbackProfile_Callback">
      <dx:ASPxMenu ID="ToolBarRecycleBin" runat="server" ClientSideEvents-ItemClick="function(s,e){ callbackProfile.PerformCallback(e.item.name); }"><Items>
        <dx:MenuItem Name="Delete" Text="Delete" /><dx:MenuItem Name="Restore" Text="Restore" /><dx:MenuItem Name="EmptyBin" Text="Empty recycle bin" />
      </Items></dx:ASPxMenu>
    <asp:UpdatePanel ID="UPRecycleBin" runat="server" UpdateMode="Conditional"><ContentTemplate>
      <dx:ASPxGridView ID="GrdMain" runat="server" KeyFieldName="FILE_FOLDERID" OnDataBinding="GrdMain_DataBinding" OnHtmlDataCellPrepared="GrdMain_HtmlDataCellPrepared" ClientSideEvents-FocusedRowChanged="RecycleBin_RowFocused" ClientSideEvents-Init="RecycleBin_RowFocused">
        <Columns>
          <dx:GridViewDataTextColumn FieldName="ICON" Caption=" " />
          <dx:GridViewDataTextColumn FieldName="FILEFOLDERNAME" Caption="Name" />
          <dx:GridViewDataTextColumn FieldName="FILEFOLDERPATH" Caption="Location" />
          <dx:GridViewDataTextColumn FieldName="FDESC" Caption="Description" />
          <dx:GridViewDataTextColumn FieldName="DELETEDDATE" Caption="Deleted on" />
          <dx:GridViewDataTextColumn FieldName="FILESIZE" Caption="Size" />
          <dx:GridViewDataTextColumn FieldName="USERNAME" Caption="Deleted by" />
        </Columns>
      </dx:ASPxGridView>
    </ContentTemplate></asp:UpdatePanel>
  </dx:ASPxCallbackPanel>
</form>
</body>
</html>
