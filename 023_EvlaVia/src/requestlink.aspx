<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.requestlink" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The public upload page of a request link (requestlink.aspx?tokenid=<token>, no login): the link's title and limits,
     the files chosen (Upload; "AttachFiles##name|path|temp name|size♠..." lists them, "CANCELUPLOAD##" drops them) and a
     comment; the sender's details, password or e-mailed code when the link asks for them (page methods GetOptions,
     IsRequiredPwd, IsRequiredRecipient, CheckBothOptions, VerifyOTP). An unknown or expired link shows lblExpire1/2. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Upload files</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:HiddenField ID="TxtFilesAttached" runat="server" />
  <div id="divEname" runat="server"></div>
  <dx:ASPxMenu ID="ASPxMenu1" runat="server" />
  <div id="divexpired" runat="server"></div>
  <img id="imgsuccess" runat="server" alt="" src="~/images/blank.png" />
  <dx:ASPxLabel ID="lblExpire1" runat="server" ClientVisible="false" Text="This link does not exist or has expired." />
  <dx:ASPxLabel ID="lblExpire2" runat="server" ClientVisible="false" Text="Ask its sender for a new one." />
  <div id="maincontainer" runat="server"></div>
  <dx:ASPxCallback ID="cbMain" runat="server" OnCallback="cbMain_Callback" />
  <dx:ASPxLoadingPanel ID="lpShared" runat="server" />
  <div id="divTitle" runat="server"></div>
  <asp:Label ID="lblTitle" runat="server" />
  <div id="LEFT" runat="server"></div>
  <%-- the page sets the grid up in PreInit, before an update panel's template is instantiated: it stands outside --%>
  <asp:UpdatePanel ID="UPFiles" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
    <dx:ASPxGridView ID="GrdAttachments" runat="server" KeyFieldName="FILEQUEUEID" OnDataBinding="GrdAttachments_DataBinding" OnHtmlDataCellPrepared="GrdAttachments_HtmlDataCellPrepared">
      <Columns>
        <dx:GridViewDataTextColumn FieldName="ICON" Caption=" " /><dx:GridViewDataTextColumn FieldName="FILENAME" Caption="File" /><dx:GridViewDataTextColumn FieldName="FILESIZE" Caption="Size" />
        <dx:GridViewDataTextColumn FieldName="FILEQUEUEID" Caption=" "><DataItemTemplate>
          <asp:ImageButton ID="BtnRemove" runat="server" ImageUrl="images/delete.png" AlternateText="Remove" CommandName='<%# Eval("FILEQUEUEID") %>' OnClick="BtnRemove_Click" />
        </DataItemTemplate></dx:GridViewDataTextColumn>
      </Columns>
    </dx:ASPxGridView>
  <dx:ASPxUploadControl ID="Upload" runat="server" OnFileUploadComplete="Upload_FileUploadComplete" />
  <dx:ASPxLabel ID="lblMaxFileSize" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Comments" />
  <dx:ASPxMemo ID="txtComments" runat="server" />
  <div id="divstartupload" runat="server"></div>
  <dx:ASPxButton ID="btnUploadLeft" runat="server" Text="Upload" AutoPostBack="false" ClientVisible="false" />
  <div id="RIGHT" runat="server"></div>
  <dx:ASPxPanel ID="pnlRecipientInfo" runat="server" />
  <dx:ASPxTextBox ID="txtName" runat="server" />
  <dx:ASPxTextBox ID="txtEmail" runat="server" />
  <dx:ASPxTextBox ID="txtCompany" runat="server" />
  <dx:ASPxTextBox ID="txtPassword" runat="server" Password="true" OnPreRender="txtPassword_PreRender" />
  <dx:ASPxCheckBox ID="chkRemember" runat="server" Text="Remember me" />
  <dx:ASPxPanel ID="pnl2FAVerififcation" runat="server" />
  <dx:ASPxImage ID="img2FA" runat="server" />
  <asp:ValidationSummary ID="ValidationSummary1" runat="server" />
  <dx:ASPxPanel ID="pnlEmail" runat="server" />
  <asp:Label ID="lblInstruction" runat="server" />
  <dx:ASPxTextBox ID="txtEmail1" runat="server" />
  <asp:RequiredFieldValidator ID="rvfEmail" runat="server" ControlToValidate="txtEmail1" ValidationGroup="EMAIL" ErrorMessage="Please enter your e-mail address." />
  <asp:RegularExpressionValidator ID="revEmail" runat="server" ControlToValidate="txtEmail1" ValidationGroup="EMAIL" ValidationExpression="^[^@\s]+@[^@\s]+\.[^@\s]+$" ErrorMessage="This is not an e-mail address." />
  <dx:ASPxButton ID="btnSendOTP" runat="server" Text="Send code" OnClick="btnSendOTP_Click" />
  <dx:ASPxPanel ID="pnlOtpVerification" runat="server" />
  <asp:Label ID="Label1" runat="server" />
  <dx:ASPxTextBox ID="txtOTP" runat="server" />
  <asp:RequiredFieldValidator ID="rvfOTP" runat="server" ControlToValidate="txtOTP" ValidationGroup="OTP" ErrorMessage="Please enter the code." />
  <asp:RegularExpressionValidator ID="revOTP" runat="server" ControlToValidate="txtOTP" ValidationGroup="OTP" ValidationExpression="^[0-9]+$" ErrorMessage="The code is digits only." />
  <dx:ASPxButton ID="btnContinue" runat="server" Text="Continue" AutoPostBack="false" />
  <dx:ASPxButton ID="btnUploadRight" runat="server" Text="Upload" AutoPostBack="false" />
  <div id="Footer" runat="server"></div>
  <dx:ASPxPopupControl ID="ASPxPopupControl1" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl1" runat="server">
    <dx:ASPxLabel ID="lblUploadedFiles" runat="server" /> <dx:ASPxLabel ID="lblUploadedFileLength" runat="server" />
    <dx:ASPxProgressBar ID="ASPxProgressBar2" runat="server" /> <dx:ASPxLabel ID="lblEstimatedTime" runat="server" /> <dx:ASPxLabel ID="lblSpeed" runat="server" />
  </dx:PopupControlContentControl></dx:ASPxPopupControl>
</form>
</body>
</html>
