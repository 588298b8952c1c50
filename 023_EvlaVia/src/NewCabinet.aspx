<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.NewCabinet" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Src="~/Controls/dvDocIdViewer.ascx" TagName="dvDocIdViewer" TagPrefix="uc" %>
<%-- NewCabinet: the controls its code-behind declares, in their plainest working markup, with the events it handles. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>NewCabinet</title><link rel="stylesheet" href="css/site.css" /><script type="text/javascript">function HideProcessWindow() { if (parent != window && parent.HideProcessWindow) parent.HideProcessWindow(); }</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <dx:ASPxLoadingPanel ID="lpCabinet" runat="server" />
  <dx:ASPxGlobalEvents ID="ASPxGlobalEvents1" runat="server" />
  <asp:UpdatePanel ID="UpdateTab" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPageControl ID="pageNewCabinet" runat="server" />
  <dx:ASPxLabel ID="lblName" runat="server" />
  <dx:ASPxTextBox ID="txtCabName" runat="server" />
  <dx:ASPxLabel ID="lblDesc" runat="server" />
  <dx:ASPxTextBox ID="txtCabDesc" runat="server" />
  <dx:ASPxLabel ID="lblIcon" runat="server" />
  <dx:ASPxImage ID="imgIcon" runat="server" />
  <asp:LinkButton ID="lnkChangeIcon" runat="server" />
  <uc:dvDocIdViewer ID="dvDocIdViewer" runat="server" />
  <dx:ASPxRoundPanel ID="ASPxRoundPanel1" runat="server" />
  <dx:ASPxLabel ID="lblIcon0" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" />
  <dx:ASPxComboBox ID="cmbTemplate" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" />
  <dx:ASPxImage ID="ASPxImage1" runat="server" />
  <asp:LinkButton ID="LinkButton1" runat="server" />
  <dx:ASPxCheckBox ID="chkDisplayProf" runat="server" />
  <dx:ASPxCheckBox ID="chkProfileTemplate" runat="server" />
  <asp:UpdatePanel ID="Update_cmbProfile" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxComboBox ID="cmbProfile" runat="server" />
  <dx:ASPxGridView ID="gvProfile" runat="server" OnHtmlRowCreated="gvProfile_HtmlRowCreated" />
  <dx:ASPxCheckBox ID="chkSecurityTemplate" runat="server" />
  <asp:UpdatePanel ID="updCmbProfile" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxComboBox ID="cmbSecurity" runat="server" />
  <dx:ASPxGridView ID="gvSecurity" runat="server" />
  <dx:ASPxButton ID="btnSecRemove" runat="server" />
  <dx:ASPxButton ID="btnSecEdit" runat="server" />
  <dx:ASPxButton ID="btnSecAdd" runat="server" />
  <dx:ASPxPanel ID="ASPxPanel1" runat="server" />
  <dx:ASPxCheckBox ID="chkAuditTemplate" runat="server" />
  <asp:UpdatePanel ID="updCmbAudit" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxComboBox ID="cmbAudit" runat="server" />
  <dx:ASPxLabel ID="lblAudit" runat="server" />
  <dx:ASPxCheckBox ID="chkAuditAll" runat="server" />
  <dx:ASPxCheckBox ID="chk_Blank" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_View" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_ImportScan" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_Copy" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_Route" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_Rename" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_Move" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_CheckIn" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_CheckOut" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_Export" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_Print" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_UndoCheckout" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_Scanned" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_Shared" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_WFComplete" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_SharedSpace" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_Version" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_AuditSetting" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_ProfileChange" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_SecurityChange" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_OwnerChange" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_Delete" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_Restore" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_DeleteRecycleBin" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_Overwrite" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_DocNoteChange" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_AssignFlag" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_WFInitiate" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_WFCancel" runat="server" />
  <dx:ASPxCheckBox ID="chkAudit_Inherit" runat="server" />
  <dx:ASPxCheckBox ID="chkCustomize" runat="server" />
  <dx:ASPxGridView ID="gvFileColumn" runat="server" />
  <dx:ASPxGridView ID="gvFileIndex" runat="server" />
  <dx:ASPxButton ID="btnRight" runat="server" OnClick="btnRight_Click" />
  <dx:ASPxButton ID="btnLeft" runat="server" OnClick="btnLeft_Click" />
  <dx:ASPxGridView ID="gvFileAssign" runat="server" />
  <dx:ASPxButton ID="btnTop" runat="server" OnClick="btnTop_Click" />
  <dx:ASPxButton ID="btnBottom" runat="server" OnClick="btnBottom_Click" />
  <dx:ASPxLabel ID="lblAlertName" runat="server" />
  <dx:ASPxTextBox ID="txtEmailAlertName" runat="server" />
  <dx:ASPxLabel ID="lblUserEmail" runat="server" />
  <dx:ASPxTextBox ID="txtUserEmail" runat="server" />
  <dx:ASPxLabel ID="lblAlertFrequency" runat="server" />
  <dx:ASPxComboBox ID="cbAlertFrequency" runat="server" Value="Daily"><Items><dx:ListEditItem Text="Daily" Value="Daily" /><dx:ListEditItem Text="Weekly" Value="Weekly" /><dx:ListEditItem Text="Monthly" Value="Monthly" /></Items></dx:ASPxComboBox>
  <dx:ASPxComboBox ID="cmbDay" runat="server" SelectedIndex="0"><Items><dx:ListEditItem Text="Sunday" Value="1" /><dx:ListEditItem Text="Monday" Value="2" /><dx:ListEditItem Text="Tuesday" Value="3" /><dx:ListEditItem Text="Wednesday" Value="4" /><dx:ListEditItem Text="Thursday" Value="5" /><dx:ListEditItem Text="Friday" Value="6" /><dx:ListEditItem Text="Saturday" Value="7" /></Items></dx:ASPxComboBox>
  <dx:ASPxComboBox ID="cmbMonth" runat="server" SelectedIndex="0"><Items><dx:ListEditItem Text="1" Value="1" /><dx:ListEditItem Text="2" Value="2" /><dx:ListEditItem Text="3" Value="3" /><dx:ListEditItem Text="4" Value="4" /><dx:ListEditItem Text="5" Value="5" /><dx:ListEditItem Text="6" Value="6" /><dx:ListEditItem Text="7" Value="7" /><dx:ListEditItem Text="8" Value="8" /><dx:ListEditItem Text="9" Value="9" /><dx:ListEditItem Text="10" Value="10" /><dx:ListEditItem Text="11" Value="11" /><dx:ListEditItem Text="12" Value="12" /><dx:ListEditItem Text="13" Value="13" /><dx:ListEditItem Text="14" Value="14" /><dx:ListEditItem Text="15" Value="15" /><dx:ListEditItem Text="16" Value="16" /><dx:ListEditItem Text="17" Value="17" /><dx:ListEditItem Text="18" Value="18" /><dx:ListEditItem Text="19" Value="19" /><dx:ListEditItem Text="20" Value="20" /><dx:ListEditItem Text="21" Value="21" /><dx:ListEditItem Text="22" Value="22" /><dx:ListEditItem Text="23" Value="23" /><dx:ListEditItem Text="24" Value="24" /><dx:ListEditItem Text="25" Value="25" /><dx:ListEditItem Text="26" Value="26" /><dx:ListEditItem Text="27" Value="27" /><dx:ListEditItem Text="28" Value="28" /><dx:ListEditItem Text="29" Value="29" /><dx:ListEditItem Text="30" Value="30" /><dx:ListEditItem Text="31" Value="31" /></Items></dx:ASPxComboBox>
  <dx:ASPxLabel ID="lblAlertAt" runat="server" />
  <dx:ASPxTimeEdit ID="teAlert_at" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_Checkall" runat="server" />
  <dx:ASPxCheckBox ID="ASPxCheckBox1" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_View" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_ImportScan" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_Copy" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_Route" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_Rename" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_Move" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_CheckIn" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_Checkout" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_Export" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_Print" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_Undocheckout" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_Scanned" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_Shared" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_WFComplete" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_SharedSpace" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_Version" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_AuditChange" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_ProfileChange" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_SecurityChange" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_OwnerChange" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_Delete" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_Restore" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_DeleteRecycleBin" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_Overwrite" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_DocNotesChange" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_AssignFlag" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_WFInitiate" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_WFCancel" runat="server" />
  <dx:ASPxCheckBox ID="chkAlert_Inherit" runat="server" />
  <dx:ASPxLabel ID="lblSecSelection" runat="server" />
  <dx:ASPxRadioButtonList ID="rdSections" runat="server" Value="0"><Items>
    <dx:ListEditItem Text="Files in the cabinet" Value="0" /><dx:ListEditItem Text="Files in its folders" Value="1" />
  </Items></dx:ASPxRadioButtonList>
  <dx:ASPxGridView ID="gvSection" runat="server" OnHtmlRowCreated="gvSection_HtmlRowCreated" OnHtmlDataCellPrepared="gvSection_HtmlDataCellPrepared">
    <Columns>
      <dx:GridViewDataTextColumn FieldName="SECTIONNAME" Caption="Section" /><dx:GridViewDataTextColumn FieldName="SECDESCRIPTION" Caption="Description" />
      <dx:GridViewDataTextColumn FieldName="COLORNO" Caption="Colour" />
      <dx:GridViewDataColumn FieldName="DEFAULTSECTION" Caption="Default"><DataItemTemplate>
        <dx:ASPxCheckBox ID="chkDefault" runat="server" Checked='<%# Eval("DEFAULTSECTION") is bool && (bool)Eval("DEFAULTSECTION") %>' />
      </DataItemTemplate></dx:GridViewDataColumn>
    </Columns>
  </dx:ASPxGridView>
  <dx:ASPxButton ID="cmdUpSec" runat="server" OnClick="cmdUpSec_Click" />
  <dx:ASPxButton ID="cmdDownSec" runat="server" OnClick="cmdDownSec_Click" />
  <dx:ASPxButton ID="cmdAddSection" runat="server" />
  <dx:ASPxButton ID="cmdEditSection" runat="server" />
  <dx:ASPxButton ID="cmdRemoveSection" runat="server" OnClick="cmdRemoveSection_Click" />
  <dx:ASPxButton ID="cmdRemAllSec" runat="server" OnClick="cmdRemAllSec_Click" />
  <dx:ASPxLabel ID="lblSecSelection0" runat="server" />
  <dx:ASPxButton ID="cmdPrevious" runat="server" />
  <dx:ASPxButton ID="cmdNext" runat="server" />
  <dx:ASPxButton ID="cmdFinish" runat="server" />
  <dx:ASPxButton ID="cmdCancel" runat="server" />
  <asp:HiddenField ID="hdnDefColumnClick" runat="server" />
  <asp:HiddenField ID="hdnDocIdTokens" runat="server" />
  <input type="hidden" id="blnAuditSettingCheck" runat="server" />
  <input type="hidden" id="blnEmailAlertSettingCheck" runat="server" />
  <asp:HiddenField ID="cabinetIcon" runat="server" />
  <asp:HiddenField ID="folderIcon" runat="server" />
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" />
  <dx:ASPxPopupControl ID="WinMessage" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" />
</form>
</body>
</html>
