<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.FilesCountByFolder" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web.ASPxTreeList" TagPrefix="dxtl" %>
<%-- Files count by folder (?ID=<folder>): the folder and the folders under it as a tree, each with the number and size of its files (procedure GET_FILESCOUNT_BYFOLDER); the folders the user may not list are left out. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Files count by folder</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPProperties" runat="server" UpdateMode="Conditional" OnUnload="UpdatePanel1_Unload"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Files count by folder" />
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Folder, files, size" />
  <dx:ASPxRadioButtonList ID="rgdIndex" runat="server" Visible="false" />
  <dxtl:ASPxTreeList ID="trvCount" runat="server" OnCustomCallback="trvCount_CustomCallback" OnCustomNodeSort="trvCount_CustomNodeSort">
    <Columns>
      <dxtl:TreeListDataColumn FieldName="NAME" Caption="Folder" /><dxtl:TreeListDataColumn FieldName="COUNT" Caption="Files" /><dxtl:TreeListDataColumn FieldName="DISPLAYSIZE" Caption="Size" />
    </Columns>
  </dxtl:ASPxTreeList>
</form>
</body>
</html>
