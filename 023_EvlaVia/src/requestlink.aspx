<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.requestlink" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The public upload page of a request link (requestlink.aspx?tokenid=<token>, no login): the link's title and limits,
     the files chosen (Upload; "AttachFiles##name|path|temp name|size♠..." lists them, "CANCELUPLOAD##" drops them) and a
     comment; the sender's details, password or e-mailed code when the link asks for them (page methods GetOptions,
     IsRequiredPwd, IsRequiredRecipient, CheckBothOptions, VerifyOTP). An unknown or expired link shows lblExpire1/2. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Upload files</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  // a chosen file is uploaded with a post-back (Upload_FileUploadComplete), then listed ("AttachFiles##"); Upload files
  // them into the link's folder (cbMain "STARTUPLOAD##"), asking first for what the link requires (the page methods)
  function token() { return new URLSearchParams(location.search).get('tokenid') || ''; }
  // the page is set up on its first load only (OnPreInit) and then changes only its file list (UPFiles.Update()): a chosen
  // file (the upload control's callback, Upload_FileUploadComplete), its listing and a row's Remove are posted without
  // reloading the page, and the list is taken from the answer
  function PartialPost(arg, then, submitter) {
    var f = document.forms[0]; f.__EVENTTARGET.value = ''; f.__EVENTARGUMENT.value = arg;
    fetch(f.action, { method: 'POST', body: new FormData(f, submitter), credentials: 'same-origin' }).then(function (r) { return r.text(); }).then(function (h) {
      var d = new DOMParser().parseFromString(h, 'text/html');
      ['GrdAttachments', '__VIEWSTATE', '__EVENTVALIDATION'].forEach(function (id) { var n = d.getElementById(id), o = document.getElementById(id); if (n && o) o.replaceWith(document.importNode(n, true)); });
      if (then) then(h);
    });
  }
  function UploadChosen(input) {
    PartialPost('', function (h) {
      var m = /dxStandIn\.init\((.*)\);\s*<\/script>/.exec(h), u = m && JSON.parse(m[1]).filter(function (c) { return c.id == 'Upload'; })[0];
      input.value = ''; ((u && u.props.uploaded) || []).forEach(function (e) { OnFileUploadComplete(null, e); });
    });
  }
  document.addEventListener('click', function (x) { if (x.target.closest('#GrdAttachments tr[data-key]')) x.stopPropagation(); }, true);   // a row is not selected on the server
  document.addEventListener('submit', function (x) { if (x.submitter && x.submitter.closest('#GrdAttachments')) { x.preventDefault(); PartialPost('', null, x.submitter); } }, true);
  function OnFileUploadComplete(s, e) { if (!e.isValid) alert(e.errorText); else if (e.callbackData) PartialPost('AttachFiles##' + e.callbackData); }
  function StartUpload() { cbMain.PerformCallback('STARTUPLOAD##'); }
  function OnUploaded(s, e) { if (e.result == 'SUCCESS') location.href = 'requestlink.aspx?tokenid=' + encodeURIComponent(token()) + '&RESULT=SUCCESS'; }
  function CheckAndUpload() {
    var v = function (id) { return document.getElementById(id).value; }, remember = chkRemember.GetChecked();
    PageMethods.GetOptions(token(), function (o) {
      var done = function (r) { if (r == 'T') StartUpload(); else alert(r); };
      if (o == 'TT') PageMethods.CheckBothOptions(v('txtName'), v('txtEmail'), v('txtCompany'), v('txtPassword'), remember, token(), done);
      else if (o == 'TF') PageMethods.IsRequiredRecipient(v('txtName'), v('txtEmail'), v('txtCompany'), remember, token(), done);
      else if (o == 'FT') PageMethods.IsRequiredPwd(v('txtPassword'), remember, token(), done);
      else StartUpload();
    });
  }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <asp:HiddenField ID="TxtFilesAttached" runat="server" />
  <div id="divEname" runat="server"><dx:ASPxMenu ID="ASPxMenu1" runat="server"><Items><dx:MenuItem Name="TIUserName" Text=" " /></Items></dx:ASPxMenu></div>
  <img id="imgsuccess" runat="server" alt="" src="~/images/blank.png" class="hide" />
  <dx:ASPxLabel ID="lblExpire1" runat="server" ClientVisible="false" Text="This link does not exist or has expired." />
  <dx:ASPxLabel ID="lblExpire2" runat="server" ClientVisible="false" Text="Ask its sender for a new one." />
  <dx:ASPxCallback ID="cbMain" runat="server" OnCallback="cbMain_Callback" ClientSideEvents-CallbackComplete="function(s,e){OnUploaded(s,e);}" />
  <dx:ASPxLoadingPanel ID="lpShared" runat="server" ClientInstanceName="_lpShared" />
  <div id="maincontainer" runat="server">
  <div id="divTitle" runat="server"><asp:Label ID="lblTitle" runat="server" /></div>
  <div id="LEFT" runat="server">
  <%-- the page sets the grid up in PreInit, before an update panel's template is instantiated: it stands outside --%>
  <asp:UpdatePanel ID="UPFiles" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
    <dx:ASPxGridView ID="GrdAttachments" runat="server" KeyFieldName="FILEQUEUEID" OnDataBinding="GrdAttachments_DataBinding" OnHtmlDataCellPrepared="GrdAttachments_HtmlDataCellPrepared">
      <Columns>
        <dx:GridViewDataTextColumn FieldName="ICON" Caption=" " /><dx:GridViewDataTextColumn FieldName="FILENAME" Caption="File" /><dx:GridViewDataTextColumn FieldName="FILESIZE" Caption="Size" />
        <dx:GridViewDataTextColumn FieldName="FILEQUEUEID" Caption=" "><DataItemTemplate>
          <asp:ImageButton ID="BtnRemove" runat="server" ImageUrl="images/delete.png" AlternateText="Remove" ToolTip="Remove" CommandName='<%# Eval("FILEQUEUEID") %>' OnClick="BtnRemove_Click" />
        </DataItemTemplate></dx:GridViewDataTextColumn>
      </Columns>
    </dx:ASPxGridView>
  <div id="divexpired" runat="server"></div>
  <p><dx:ASPxUploadControl ID="Upload" runat="server" OnFileUploadComplete="Upload_FileUploadComplete" onchange="UploadChosen(this);" ClientSideEvents-FileUploadComplete="function(s,e){OnFileUploadComplete(s,e);}" />
  <dx:ASPxLabel ID="lblMaxFileSize" runat="server" /></p>
  <p><dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Comments" /> <dx:ASPxMemo ID="txtComments" runat="server" /></p>
  <div id="divstartupload" runat="server"><dx:ASPxButton ID="btnUploadLeft" runat="server" Text="Upload" AutoPostBack="false" ClientVisible="false" ClientSideEvents-Click="function(){StartUpload();}" /></div>
  </div>
  <div id="RIGHT" runat="server">
  <dx:ASPxPanel ID="pnlRecipientInfo" runat="server"><dx:PanelContent ID="PanelContent1" runat="server">
    <p><dx:ASPxTextBox ID="txtName" runat="server" ClientVisible="false" NullText="Your name" /></p>
    <p><dx:ASPxTextBox ID="txtEmail" runat="server" ClientVisible="false" NullText="Your e-mail address" /></p>
    <p><dx:ASPxTextBox ID="txtCompany" runat="server" ClientVisible="false" NullText="Your company" /></p>
    <p><dx:ASPxTextBox ID="txtPassword" runat="server" ClientVisible="false" Password="true" NullText="Password" OnPreRender="txtPassword_PreRender" /></p>
    <p><dx:ASPxCheckBox ID="chkRemember" runat="server" Text="Remember me" /></p>
  </dx:PanelContent></dx:ASPxPanel>
  <dx:ASPxPanel ID="pnl2FAVerififcation" runat="server" Visible="false"><dx:PanelContent ID="PanelContent2" runat="server">
    <dx:ASPxImage ID="img2FA" runat="server" />
    <asp:ValidationSummary ID="ValidationSummary1" runat="server" />
    <dx:ASPxPanel ID="pnlEmail" runat="server"><dx:PanelContent ID="PanelContent3" runat="server">
      <asp:Label ID="lblInstruction" runat="server" Text="Enter your e-mail address to receive a verification code." />
      <dx:ASPxTextBox ID="txtEmail1" runat="server" NullText="Your e-mail address" />
      <asp:RequiredFieldValidator ID="rvfEmail" runat="server" ControlToValidate="txtEmail1" ValidationGroup="EMAIL" ErrorMessage="Please enter your e-mail address." />
      <asp:RegularExpressionValidator ID="revEmail" runat="server" ControlToValidate="txtEmail1" ValidationGroup="EMAIL" ValidationExpression="^[^@\s]+@[^@\s]+\.[^@\s]+$" ErrorMessage="This is not an e-mail address." />
      <dx:ASPxButton ID="btnSendOTP" runat="server" Text="Send code" OnClick="btnSendOTP_Click" />
    </dx:PanelContent></dx:ASPxPanel>
    <dx:ASPxPanel ID="pnlOtpVerification" runat="server"><dx:PanelContent ID="PanelContent4" runat="server">
      <asp:Label ID="Label1" runat="server" Text="Enter the verification code sent to your e-mail address." />
      <dx:ASPxTextBox ID="txtOTP" runat="server" NullText="Code" />
      <asp:RequiredFieldValidator ID="rvfOTP" runat="server" ControlToValidate="txtOTP" ValidationGroup="OTP" ErrorMessage="Please enter the code." />
      <asp:RegularExpressionValidator ID="revOTP" runat="server" ControlToValidate="txtOTP" ValidationGroup="OTP" ValidationExpression="^[0-9]+$" ErrorMessage="The code is digits only." />
      <dx:ASPxButton ID="btnContinue" runat="server" Text="Continue" AutoPostBack="false" />
    </dx:PanelContent></dx:ASPxPanel>
  </dx:PanelContent></dx:ASPxPanel>
  <dx:ASPxButton ID="btnUploadRight" runat="server" Text="Upload" AutoPostBack="false" ClientSideEvents-Click="function(){CheckAndUpload();}" />
  </div>
  </div>
  <div id="Footer" runat="server"></div>
  <dx:ASPxPopupControl ID="ASPxPopupControl1" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl1" runat="server">
    <dx:ASPxLabel ID="lblUploadedFiles" runat="server" /> <dx:ASPxLabel ID="lblUploadedFileLength" runat="server" />
    <dx:ASPxProgressBar ID="ASPxProgressBar2" runat="server" /> <dx:ASPxLabel ID="lblEstimatedTime" runat="server" /> <dx:ASPxLabel ID="lblSpeed" runat="server" />
  </dx:PopupControlContentControl></dx:ASPxPopupControl>
</form>
</body>
</html>
