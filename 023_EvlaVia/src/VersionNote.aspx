<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.VersionNote" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- VersionNote (FID: the version; Mode U: edit its note, MC: make it the current version with a note): the note and
     the document status (flag) to set with it. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Version note</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function HideProcessWindow() { }
  function CloseMain() { if (window.parent && window.parent !== window && window.parent.RefreshVersions) window.parent.RefreshVersions(); else if (window.opener) window.close(); else if (window.parent.HideGeneralWindow) window.parent.HideGeneralWindow(); }
  // Cancel on a version's note (the versions window's WinVersionNotes)
  function Win_Close() { if (parent.WinVersionNotes) parent.WinVersionNotes.Hide(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPNotes" runat="server"><ContentTemplate>
    <dx:ASPxLabel ID="lblVersion" runat="server" Text="Version notes" />
    <asp:TextBox ID="TxtNotes" runat="server" TextMode="MultiLine" />
    <dx:ASPxLabel ID="lblDocStatus" runat="server" Text="Document status" />
    <dx:ASPxComboBox ID="cmbIcon" runat="server" />
    <dx:ASPxButton ID="BtnSave" runat="server" Text="Save" OnClick="BtnSave_Click" />
    <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" OnClick="btnCancel_Click" />
  </ContentTemplate></asp:UpdatePanel>
</form>
</body>
</html>
