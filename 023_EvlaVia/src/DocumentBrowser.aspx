<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.DocumentBrowser" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- DocumentBrowser (openmode 1 a folder, 2 one item, 3 several; openfor SAVE; filter; UC): the repository's cabinets,
     folders and files to choose from. Postback arguments: ExpandGrid##<id>##<path>..., SELECTEXT##<path>, Filter.
     The chosen items go to the opener's AddDocs (ids, names, icons). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Browse</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function HideProcessWindow() { }
  function Expand(id, path) { __doPostBack('', 'ExpandGrid##' + id + '##' + path); }
  function SelectDocs() {
    var target = window.opener || window.parent;
    if (target && target !== window) target.__doPostBack('', 'AddDocs::' + document.getElementById('HdnFFIDs').value.split('#').join(',') + '::' + document.getElementById('TxtFileNames').value.split(';').join(',') + '::' + document.getElementById('HdnIconPaths').value.split('#').join(','));
    if (window.opener) window.close();
  }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPMain" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxLabel ID="lblLookIn" runat="server" Text="Look in" />
    <dx:ASPxDropDownEdit ID="DDLPath" runat="server" />
    <dx:ASPxButton ID="BtnUpLevel" runat="server" Text="Up" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ Expand(document.getElementById('UpdateFIDs').value, ''); }" /></dx:ASPxButton>
    <dx:ASPxButton ID="BtnMelranex" runat="server" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ Expand('DV', ''); }" /></dx:ASPxButton>
    <dx:ASPxButton ID="btnWorkSpace" runat="server" Text="Workspace" AutoPostBack="false" />
    <dx:ASPxGridView ID="GrdMain" runat="server" KeyFieldName="FFID" AutoGenerateColumns="false" OnDataBound="GrdMain_DataBound"><Columns>
      <dx:GridViewDataImageColumn FieldName="ICON" Caption=" " />
      <dx:GridViewDataTextColumn FieldName="NAME" Caption="Name" />
      <dx:GridViewDataTextColumn FieldName="FFID" Visible="false" />
    </Columns></dx:ASPxGridView>
    <dx:ASPxLabel ID="lblname" runat="server" Text="Name" />
    <dx:ASPxTextBox ID="TxtFileNames" runat="server" />
    <dx:ASPxButton ID="btnSelect" runat="server" Text="Select" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ SelectDocs(); }" /></dx:ASPxButton>
    <dx:ASPxLabel ID="lblType" runat="server" Text="Type" />
    <dx:ASPxComboBox ID="ddlFilter" runat="server" AutoPostBack="false" onchange="__doPostBack('', 'Filter')" />
    <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ if (window.opener) window.close(); }" /></dx:ASPxButton>
    <asp:HiddenField ID="UpdateFIDs" runat="server" /><asp:HiddenField ID="UpdateFNames" runat="server" /><asp:HiddenField ID="UpdateFFpath" runat="server" />
    <asp:HiddenField ID="UpdateIconPath" runat="server" /><asp:HiddenField ID="HdnIconPaths" runat="server" /><asp:HiddenField ID="HdnFFIDs" runat="server" />
  </ContentTemplate></asp:UpdatePanel>
</form>
</body>
</html>
