<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.CreateSharedLink" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- A shared link of the files FFID (MODE N new, E edit, R resend; TOKENID): its options, recipients, subject and
     comments. Share posts back __EVENTARGUMENT "SHARE##" (CreateSharedLink.Page_Load, PerformSave); "ADDMORE##ids" adds files. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Shared link</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">function CloseSharedWindow() { if (parent && parent !== window && parent.CloseSharedWindow) parent.CloseSharedWindow(); }
  // Add more: the documents picked in the document browser (its Select hands them to AddDocs) join the link ("ADDMORE##ids")
  function AddMoreDocs() { window.open('DocumentBrowser.aspx?openmode=3', 'DocBrowser', 'width=700,height=560'); }
  function AddDocs(ids) { if (ids) __doPostBack('', 'ADDMORE##' + ids); }
  // the files' count after a file is added or removed; with a PDF among them the PDF watermark can be chosen (an enforced one stays chosen)
  function UpdateFileCount(text, pdf) {
    var update = function () {
      btnFileCount.SetText(text);
      var enforced = JSON.parse(document.getElementById('hfWatermark').value || '{}').ENFORCEWATERMARK == 'TRUE';
      if (pdf == 'True') { chkWatermarkPDF.SetEnabled(!enforced); if (enforced) chkWatermarkPDF.SetChecked(true); }
      else if (pdf == 'False') { chkWatermarkPDF.SetChecked(false); chkWatermarkPDF.SetEnabled(false); txtWatermarkpdf.SetEnabled(false); }
    };
    if (document.readyState == 'loading') document.addEventListener('DOMContentLoaded', update); else update();
  }
  function ShowMessage(text) { alert(text); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:HiddenField ID="hdnTokenID" runat="server" /><dx:ASPxHiddenField ID="hfWatermark" runat="server" />
  <table>
    <tr id="tr1" runat="server"><td><dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Files" /></td><td><dx:ASPxButton ID="btnFileCount" runat="server" AutoPostBack="false" /></td></tr>
    <tr id="tr2" runat="server"><td><dx:ASPxLabel ID="lblEmail" runat="server" Text="Link" /></td><td><dx:ASPxTextBox ID="txtTokenID" runat="server" ReadOnly="true" /></td></tr>
    <tr id="tr3" runat="server"><td></td><td><dx:ASPxButton ID="ASPxButton1" runat="server" Text="Copy link" AutoPostBack="false" /></td></tr>
    <tr id="tr4" runat="server"><td colspan="2"><dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Options" /></td></tr>
    <tr id="tr5" runat="server"><td colspan="2">
      <dx:ASPxCheckBox ID="chkReqRecInfo" runat="server" Text="Require recipient's details" /><br />
      <dx:ASPxCheckBox ID="chkPassword" runat="server" Text="Require password" />
      <dx:ASPxTextBox ID="txtPassword" runat="server" Password="true" OnPreRender="txtPassword_PreRender" /><dx:ASPxTextBox ID="txtPasswordShow" runat="server" ClientVisible="false" /><br />
      <dx:ASPxCheckBox ID="chkDisableDownload" runat="server" Text="Disable download" /><br />
      <dx:ASPxCheckBox ID="chkExpiry" runat="server" Text="Expires on" /> <dx:ASPxDateEdit ID="dtExpiry" runat="server" /></td></tr>
    <tr id="tr6" runat="server"><td colspan="2">
      <dx:ASPxCheckBox ID="chkWatermarkPDF" runat="server" Text="Watermark PDF" />
      <div id="divComments" runat="server"><dx:ASPxImage ID="ImgWatermark" runat="server" /><dx:ASPxHint ID="hintWatermark" runat="server" />
        <dx:ASPxComboBox ID="txtWatermarkpdf" runat="server" /><dx:ASPxMenu ID="ASPxMenu1" runat="server"><Items><dx:MenuItem Text="Insert"><Items><dx:MenuItem Name="miIndexValues" Text="Index values" /></Items></dx:MenuItem></Items></dx:ASPxMenu></div>
    </td></tr>
    <%-- a resend (MODE R) hides the rows tr1-tr8: it asks for the recipients, subject and comments alone --%>
    <tr><td><dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Recipients" /></td>
      <td><dx:ASPxLabel ID="ASPxLabel4" runat="server" /><dx:ASPxTextBox ID="txtemail" runat="server" ClientVisible="false" /><dx:ASPxTokenBox ID="tknEmail" runat="server" /></td></tr>
    <tr><td><dx:ASPxLabel ID="ASPxLabel5" runat="server" Text="Subject" /></td><td><dx:ASPxTextBox ID="txtSubject" runat="server" /></td></tr>
    <tr><td><dx:ASPxLabel ID="ASPxLabel6" runat="server" Text="Comments" /></td><td><dx:ASPxMemo ID="txtShareComments" runat="server" /></td></tr>
    <tr><td colspan="2">
      <dx:ASPxButton ID="btnShare" runat="server" Text="Share" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','SHARE##');}" />
      <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){CloseSharedWindow();}" /></td></tr>
    <tr id="tr7" runat="server"><td colspan="2"><dx:ASPxButton ID="btnAddMore" runat="server" Text="Add more" AutoPostBack="false" ClientSideEvents-Click="function(){AddMoreDocs();}" /></td></tr>
    <tr id="tr8" runat="server"><td colspan="2">
      <asp:UpdatePanel ID="UPFiles" runat="server" UpdateMode="Conditional"><ContentTemplate>
        <dx:ASPxGridView ID="GrdAttachments" runat="server" KeyFieldName="FILEQUEUEID" OnDataBinding="GrdMain_DataBinding">
          <Columns>
            <dx:GridViewDataTextColumn Name="ICON" FieldName="ICON" Caption=" " /><dx:GridViewDataTextColumn FieldName="FILENAME" Caption="File" />
            <dx:GridViewDataTextColumn FieldName="FILEQUEUEID" Caption=" "><DataItemTemplate>
              <asp:ImageButton ID="BtnRemove" runat="server" ImageUrl="images/delete.png" AlternateText="Remove" ToolTip="Remove" CommandName='<%# Eval("FILEQUEUEID") %>' OnClick="BtnRemove_Click" />
            </DataItemTemplate></dx:GridViewDataTextColumn>
          </Columns>
        </dx:ASPxGridView>
      </ContentTemplate></asp:UpdatePanel></td></tr>
  </table>
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
