<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.PropFlnmMapping" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- PropFlnmMapping (ID=<profile>): the profile's file name, description and note templates and its filing location
     (<<index>> and <<date>> variables, listed in the menu), in the controls its code-behind declares (plainest working
     markup). Save posts "SAVE_PROFILEMAPPING": the templates go to the profile page that opened it, which stores them
     with the profile. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>File name template</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
function HideProcessWindow() { }
function showerrormessage(text) { alert(text); }
function Win_Close() { if (window.opener) window.close(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Variables" />
  <dx:ASPxMenu ID="ASPxMenu1" runat="server"><Items><dx:MenuItem Name="miVariables" Text="Insert"><Items>
    <dx:MenuItem Name="miIndexValues" Text="Index values" />
    <dx:MenuItem Name="miDate" Text="Date"><Items><dx:MenuItem Text="&lt;&lt;DDMMYYYY&gt;&gt;" /><dx:MenuItem Text="&lt;&lt;MMDDYYYY&gt;&gt;" /><dx:MenuItem Text="&lt;&lt;YYYYMMDD&gt;&gt;" /><dx:MenuItem Text="&lt;&lt;YYYY&gt;&gt;" /><dx:MenuItem Text="&lt;&lt;MM&gt;&gt;" /><dx:MenuItem Text="&lt;&lt;DD&gt;&gt;" /></Items></dx:MenuItem>
  </Items></dx:MenuItem></Items></dx:ASPxMenu>
  <dx:ASPxLabel ID="ASPxLabel6" runat="server" Text="Filing location" />
  <asp:UpdatePanel ID="UpdatePanel1" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxHiddenField ID="hdnBaseLoc" runat="server" />
    <dx:ASPxLabel ID="ASPxLabel7" runat="server" Text="Base location" /> <dx:ASPxButtonEdit ID="btnBaseLocation" runat="server" ReadOnly="true" /><br />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="ASPxLabel8" runat="server" Text="Subfolders" /> <dx:ASPxTextBox ID="txtDynLocation" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="File name" /> <dx:ASPxCheckBox ID="chkFlnm" runat="server" Text="Locked" /><br />
  <dx:ASPxMemo ID="memoflnm" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel5" runat="server" Text="Templates use &lt;&lt;index&gt;&gt; and date variables." />
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Description" /> <dx:ASPxCheckBox ID="chkFlds" runat="server" Text="Locked" /><br />
  <dx:ASPxMemo ID="memofldesc" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel4" runat="server" Text="Document notes" /> <dx:ASPxCheckBox ID="chkdocnotes" runat="server" Text="Locked" /><br />
  <dx:ASPxMemo ID="memoDocNotes" runat="server" /><br />
  <dx:ASPxButton ID="btnSave" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('', 'SAVE_PROFILEMAPPING');}" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){window.close();}" />
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
