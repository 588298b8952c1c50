<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.EditDocument" EnableEventValidation="false" ValidateRequest="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web.ASPxRichEdit" TagPrefix="dxre" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web.ASPxSpreadsheet" TagPrefix="dxss" %>
<%-- EditDocument (MODE E: edit the document FILEID named FILENAME, checked out for it; N: a new one in PARENTID;
     DOCTYPE RTF or SpreadSheet): the document in the rich-text or spreadsheet editor with its ribbon; the ribbon's
     save and check-in go to callbackMain1 (SAVE_RTF, CHECKIN_RTF, SAVE_XLS, CHECKIN_XLS, NEWDOCUMENT). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Edit document</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function HideProcessWindow() { }
  function RibbonCommand(s, e) {
    var name = e.item.name;
    if (name == 'SAVE' || name == 'CHECKIN') __doPostBack('callbackMain1', name + '_' + (document.querySelector('[name="xlsViewer$Id"]') ? 'XLS' : 'RTF'));
    else if (name == 'CLOSE') EditDone();
  }
  // the editor done (Close; Check in once saved): the explorer's window that holds it closes and lists the folder again
  function EditDone() { if (parent != window && parent.GeneralWindowEditDocument) { parent.GeneralWindowEditDocument.Hide(); parent.RefreshGrid(); } else if (window.opener) window.close(); else history.back(); }
  window.addEventListener('load', function () { var r = document.querySelector('[name$="hdnResult"]'); if (r && r.value == 'CHECKIN') EditDone(); });
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxCallbackPanel ID="callbackMain1" runat="server" OnCallback="callbackMain_Callback">
    <asp:HiddenField ID="hdnFILEID" runat="server" />
    <asp:HiddenField ID="hdnFILENAME" runat="server" />
    <asp:HiddenField ID="hdnMODE" runat="server" />
    <asp:HiddenField ID="hdnResult" runat="server" />
    <dx:ASPxRibbon ID="ExternalRibbonRTF" runat="server"><ClientSideEvents CommandExecuted="RibbonCommand" /><Tabs>
      <dx:RibbonTab Name="File" Text="File"><Groups><dx:RibbonGroup Name="Document" Text="Document"><Items>
        <dx:RibbonButtonItem Name="CLOSE" Text="Close" /><dx:RibbonButtonItem Name="SAVE" Text="Save" ClientEnabled="false" />
        <dx:RibbonButtonItem Name="CHECKIN" Text="Check in" /><dx:RibbonButtonItem Name="PRINT" Text="Print" />
      </Items></dx:RibbonGroup></Groups></dx:RibbonTab>
    </Tabs></dx:ASPxRibbon>
    <dxre:ASPxRichEdit ID="rtfViewer" runat="server" OnPreRender="rtfViewer_PreRender" />
    <dx:ASPxRibbon ID="ExternalRibbonXLS" runat="server"><ClientSideEvents CommandExecuted="RibbonCommand" /><Tabs>
      <dx:RibbonTab Name="File" Text="File"><Groups><dx:RibbonGroup Name="Document" Text="Document"><Items>
        <dx:RibbonButtonItem Name="CLOSE" Text="Close" /><dx:RibbonButtonItem Name="SAVE" Text="Save" ClientEnabled="false" />
        <dx:RibbonButtonItem Name="CHECKIN" Text="Check in" /><dx:RibbonButtonItem Name="PRINT" Text="Print" />
      </Items></dx:RibbonGroup></Groups></dx:RibbonTab>
    </Tabs></dx:ASPxRibbon>
    <dxss:ASPxSpreadsheet ID="xlsViewer" runat="server" OnPreRender="xlsViewer_PreRender" />
  </dx:ASPxCallbackPanel>
  <dx:ASPxPopupControl ID="GeneralWindow" runat="server" />
</form>
</body>
</html>
