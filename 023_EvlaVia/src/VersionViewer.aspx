<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.VersionViewer" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- VersionViewer (FID): the kept versions of a document; its controls in their plainest working markup, with the
     events it handles (postback arguments RefreshVersions, DeleteVersion#<version id>##<name>); each row's status image is the
     template control "img" its HtmlRowCreated sets. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Versions</title><link rel="stylesheet" href="css/site.css" /><script type="text/javascript">function HideProcessWindow() { }</script></head>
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
  <dx:ASPxPopupMenu ID="popVersion" runat="server" />
  <dx:ASPxPopupControl ID="WinVersionNotes" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl6" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="GeneralWindowSharedLink" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl18" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
