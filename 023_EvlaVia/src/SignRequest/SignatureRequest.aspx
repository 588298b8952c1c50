<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.SignRequest.SignatureRequest" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Src="~/Controls/UCAttachment.ascx" TagPrefix="uc" TagName="UCAttachment" %>
<%-- A signature request with its signature fields (SignRequest/SignatureRequest.aspx?MODE=...&LOC=<PDF file ids>&token=
     <signing in progress>[&INFO=password♠expiry♠message♠♠sender][&RCPT=name♠e-mail♠colour♣...]): recipients, password,
     expiry, message and users notified; the fields are placed on the documents in the client's signing pad (not among
     the files), which sends them to the page method CreateSignatureRequest. "LOADTEMPLATE", "SAVEASTEMPLATE",
     "DeleteTemplate" and "ADDMORE" are its post-backs. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Signature request</title><link rel="stylesheet" href="../css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxHiddenField ID="hdnTokenIDs" runat="server" />
  <dx:ASPxMenu ID="mnuTemplate" runat="server" />
  <div id="RcptMain" runat="server"><div id="RcptRow0" runat="server">
  <button id="Rcptmovebtn0" runat="server" type="button">Move</button>
  <input type="text" id="RcptName0" runat="server" />
  <input type="text" id="RcptEmail0" runat="server" />
  <button id="AdrsBkbtn0" runat="server" type="button">Address book</button>
  <button id="DelRcpt0" runat="server" type="button">Remove</button>
  <button id="btnNewRow0" runat="server" type="button">Add recipient</button>
  </div></div>
  <input type="checkbox" id="chkPswd" runat="server" />
  <input type="text" id="txtPswd" runat="server" />
  <input type="checkbox" id="ChkExpiry" runat="server" />
  <input type="text" id="ExpiryDate" runat="server" />
  <textarea id="txtMessage" runat="server"></textarea>
  <asp:UpdatePanel ID="upNotifyUser" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:UCAttachment ID="AttachNotifyUser" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <%-- the page shows or hides btnLocation in PreInit, before an update panel's template is instantiated: it stands outside --%>
  <button id="btnLocation" runat="server" type="button">Add documents</button>
  <asp:UpdatePanel ID="upFileTable" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <table id="FileTable" runat="server"><tr><td></td></tr></table>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl1" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
