<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.ImportNewVersion" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- ImportNewVersion (FID, FName): the checked-out document's new content, uploaded with a version note; the upload
     control's FileUploadComplete stores it as the new version, and once the page is back the explorer lists it (the
     popup closes) or the refusal is shown. Its controls in their plainest working markup. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>ImportNewVersion</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxRoundPanel ID="ASPxRoundPanel1" runat="server" HeaderText="Import new version" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="File" />
  <dx:ASPxUploadControl ID="UCheckInFile" runat="server" OnFileUploadComplete="UCheckInFile_FileUploadComplete" ClientSideEvents-FileUploadComplete="function(s,e){ if (!e.isValid) alert(e.callbackData); else if (parent.RefreshGrid) parent.RefreshGrid(); }" />
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Version notes" />
  <dx:ASPxTextBox ID="TxtCheckInVersionNotes" runat="server" />
  <dx:ASPxButton ID="btnOK" runat="server" Text="OK" />
  <dx:ASPxButton ID="btnCCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ if (parent.HideGeneralWindow) parent.HideGeneralWindow(); }" />
  <dx:ASPxPopupControl ID="UploadProgress" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl1" runat="server">
  <dx:ASPxProgressBar ID="pbProgressing" runat="server" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" />
  <dx:ASPxPanel ID="pnlProgressingInfo" runat="server"><dx:PanelContent ID="PanelContent4" runat="server" /></dx:ASPxPanel>
  </dx:PopupControlContentControl></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
