<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.EmailSender" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web.ASPxHtmlEditor" TagPrefix="dxhe" %>
<%@ Register Src="~/Controls/UCAttachment.ascx" TagPrefix="uc" TagName="UCAttachment" %>
<%-- An e-mail job (EmailSender.aspx?MODE=ADD|EDIT&ID=<job>): the folders and rule it watches, when it runs, the message
     and the users it goes to; Save posts back "Save##" (obveFen's EmailJobConfig). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>E-mail job</title><link rel="stylesheet" href="css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPProperties" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxHiddenField ID="hfProfileID" runat="server" />
  <dx:ASPxPageControl ID="pageControlEmailSender" runat="server" />
  <dx:ASPxLabel ID="lblName" runat="server" />
  <dx:ASPxTextBox ID="txtJobName" runat="server" />
  <dx:ASPxLabel ID="lblScopeAndRule" runat="server" />
  <dx:ASPxButton ID="btnAddFolder" runat="server" Text="Add folder" AutoPostBack="false" />
  <dx:ASPxHiddenField ID="HDNFFID" runat="server" />
  <dx:ASPxButton ID="btnDeleteFolder" runat="server" Text="Remove folder" AutoPostBack="false" />
  <dx:ASPxGridView ID="gvFolders" runat="server" />
  <dx:ASPxLabel ID="lblApplyTo" runat="server" />
  <dx:ASPxComboBox ID="cmbApplyTo" runat="server" />
  <dx:ASPxLabel ID="lblRuleProfile" runat="server" />
  <dx:ASPxComboBox ID="cmbRuleProfile" runat="server" />
  <dx:ASPxLabel ID="lblRuleBasedate" runat="server" />
  <dx:ASPxComboBox ID="cmbRuleBaseDate" runat="server" />
  <dx:ASPxCheckBox ID="ckbAdditional" runat="server" />
  <dx:ASPxComboBox ID="cmbAdditionalProperty" runat="server" />
  <dx:ASPxComboBox ID="cmbIsNotIs" runat="server" />
  <dx:ASPxComboBox ID="cmbValue" runat="server" />
  <dx:ASPxCheckBox ID="chkExtraAdditionalCriteria" runat="server" />
  <dx:ASPxComboBox ID="cmbExtraAdditionalProperty" runat="server" />
  <dx:ASPxComboBox ID="cmbExtraIsNotIs" runat="server" />
  <dx:ASPxComboBox ID="cmbExtraValue" runat="server" />
  <dx:ASPxLabel ID="lblEmailDetails" runat="server" />
  <dx:ASPxComboBox ID="cmbExactlyUpto" runat="server" />
  <dx:ASPxSpinEdit ID="spCount" runat="server" />
  <dx:ASPxComboBox ID="cmbInterval" runat="server" />
  <dx:ASPxComboBox ID="cmbSendEmail" runat="server" />
  <dx:ASPxLabel ID="lblDescription" runat="server" />
  <dx:ASPxLabel ID="lblSchedule" runat="server" />
  <dx:ASPxLabel ID="lblRunJob" runat="server" />
  <dx:ASPxComboBox ID="cmbRunat" runat="server" />
  <dx:ASPxLabel ID="lblOn" runat="server" />
  <dx:ASPxComboBox ID="cmbMonthDay" runat="server" />
  <dx:ASPxComboBox ID="cmbWeekDay" runat="server" />
  <dx:ASPxLabel ID="lblAt" runat="server" />
  <dx:ASPxTimeEdit ID="tmTime" runat="server" />
  <dx:ASPxComboBox ID="cmbAmPm" runat="server" />
  <dx:ASPxLabel ID="lblEditUsers" runat="server" />
  <asp:UpdatePanel ID="upInitiators" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:UCAttachment ID="AttachInitiators" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnNext" runat="server" Text="Next" AutoPostBack="false" />
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" />
  <dx:ASPxTextBox ID="txtFromName" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" />
  <dx:ASPxTextBox ID="txtFromEmail" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel4" runat="server" />
  <dx:ASPxTextBox ID="txtTo" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel5" runat="server" />
  <dx:ASPxTextBox ID="txtCc" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel6" runat="server" />
  <dx:ASPxTextBox ID="txtBcc" runat="server" />
  <dx:ASPxListBox ID="lstIndexes" runat="server" />
  <dx:ASPxButton ID="btnInsertFields" runat="server" Text="Insert" AutoPostBack="false" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" />
  <dx:ASPxTextBox ID="txtSubject" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel7" runat="server" />
  <dx:ASPxHyperLink ID="ASPxHyperLink1" runat="server" />
  <asp:UpdatePanel ID="upEmailBody" runat="server" UpdateMode="Conditional"><ContentTemplate><dxhe:ASPxHtmlEditor ID="HTMLMessage" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="ASPxLabel8" runat="server" />
  <dx:ASPxCheckBox ID="chkAttachFiles" runat="server" />
  <asp:UpdatePanel ID="upRefDocs" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:UCAttachment ID="AttachRefDocs" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxCheckBox ID="chkConsolidatedEmail" runat="server" />
  <dx:ASPxButton ID="btnSave" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','Save##');}" />
  <dx:ASPxButton ID="btnPrevious" runat="server" Text="Previous" AutoPostBack="false" />
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl1" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
