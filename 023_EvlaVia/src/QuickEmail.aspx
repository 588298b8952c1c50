<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.QuickEmail" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- QuickEmail (FFID, FILENAME, Path: the selected documents, comma-separated): an e-mail with the documents attached,
     queued for the alert service by the post-back "Send"; "Delete##<file>" takes an attachment off,
     "FromAddFile##<file>##<name>" adds one. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Quick e-mail</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function HideProcessWindow() { }
  function btnCancel_Click() { if (window.opener) window.close(); else if (window.parent && window.parent.HideGeneralWindow) window.parent.HideGeneralWindow(); }
  function ShowBcc() { var r = document.getElementById('rowBcc'); if (r) r.style.display = ''; }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxRoundPanel ID="rdPnlEmail" runat="server" HeaderText="Quick e-mail">
      <asp:UpdatePanel ID="upnlEmail" runat="server"><ContentTemplate>
        <table>
          <tr><td><dx:ASPxLabel ID="lblFrom" runat="server" Text="From" /></td><td><dx:ASPxLabel ID="lblFromEmail" runat="server" /></td></tr>
          <tr><td><dx:ASPxLabel ID="lblTo" runat="server" Text="To" /></td><td><dx:ASPxTextBox ID="txtToEmail" runat="server" />
            <dx:ASPxHyperLink ID="lnkShowBCC" runat="server" Text="Bcc" NavigateUrl="javascript:ShowBcc();" /></td></tr>
          <tr><td><dx:ASPxLabel ID="lblCC" runat="server" Text="Cc" /></td><td><dx:ASPxTextBox ID="txtCC" runat="server" /></td></tr>
          <tr id="rowBcc"><td><dx:ASPxLabel ID="lblBcc" runat="server" Text="Bcc" /></td><td><dx:ASPxTextBox ID="txtBcc" runat="server" /></td></tr>
          <tr><td></td><td><dx:ASPxCheckBox ID="chkSendMyself" runat="server" Text="Send a copy to myself" /></td></tr>
          <tr><td><dx:ASPxLabel ID="lblAttachment" runat="server" Text="Attachments" /></td><td>
            <dx:ASPxGridView ID="grdAttachments" runat="server" KeyFieldName="FILEID" AutoGenerateColumns="false"><Columns>
              <dx:GridViewDataTextColumn FieldName="FILENAME" Caption="File" />
              <dx:GridViewDataTextColumn FieldName="FILEPATH" Caption="Path" />
              <dx:GridViewDataTextColumn FieldName="FILEID" Caption="ID" />
            </Columns></dx:ASPxGridView>
            <dx:ASPxHyperLink ID="lnkAdd" runat="server" Text="Add" NavigateUrl="javascript:void(0);" /></td></tr>
          <tr><td><dx:ASPxLabel ID="lblSubject" runat="server" Text="Subject" /></td><td><dx:ASPxTextBox ID="txtSubject" runat="server" /></td></tr>
          <tr><td><dx:ASPxLabel ID="lblMessage" runat="server" Text="Message" /></td><td><asp:TextBox ID="txtMessage" runat="server" TextMode="MultiLine" Rows="8" Columns="60" /></td></tr>
        </table>
        <dx:ASPxButton ID="btnSend" runat="server" Text="Send" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ __doPostBack('', 'Send'); }" /></dx:ASPxButton>
        <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ btnCancel_Click(); }" /></dx:ASPxButton>
      </ContentTemplate></asp:UpdatePanel>
  </dx:ASPxRoundPanel>
  <dx:ASPxPopupMenu ID="popViewDelete" runat="server"><Items><dx:MenuItem Name="Delete" Text="Delete" /></Items></dx:ASPxPopupMenu>
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
