<%@ Page Language="C#" MasterPageFile="eFormMain1.Master" AutoEventWireup="true" Inherits="e_Forms.Options" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web.ASPxRichEdit" TagPrefix="dxre" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web.ASPxSpreadsheet" TagPrefix="dxss" %>
<%-- An e-form's options (eForms/Options.aspx?eid=<form>): general, submission, e-mail notification, document template,
     security, sharing and field rules. The tab contents are client script (not here); the page fills the lists and
     panels it declares. Needs the WEBEFORM_* procedures (absent from the database scripts). --%>
<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="server"></asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="server">
  <asp:Localize ID="Localize1" runat="server" />
  <asp:Localize ID="Localize2" runat="server" />
  <asp:Localize ID="Localize3" runat="server" />
  <asp:Localize ID="Localize4" runat="server" />
  <asp:Localize ID="Localize5" runat="server" />
  <asp:Localize ID="Localize6" runat="server" />
  <asp:Localize ID="Localize90" runat="server" />
  <asp:Localize ID="Localize91" runat="server" />
  <asp:Localize ID="Localize8" runat="server" />
  <asp:Localize ID="Localize7" runat="server" />
  <asp:Localize ID="Localize9" runat="server" />
  <asp:Localize ID="Localize10" runat="server" />
  <asp:Localize ID="Localize11" runat="server" />
  <asp:UpdatePanel ID="idGenPanel" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <select id="OptionsGeneralTabContentCategoryID" runat="server"></select>
  <asp:Localize ID="Localize12" runat="server" />
  <asp:Localize ID="Localize13" runat="server" />
  <asp:Localize ID="Localize14" runat="server" />
  <asp:Localize ID="Localize15" runat="server" />
  <asp:Localize ID="Localize16" runat="server" />
  <asp:Localize ID="Localize17" runat="server" />
  <asp:Localize ID="Localize18" runat="server" />
  <asp:Localize ID="Localize19" runat="server" />
  <asp:Localize ID="Localize20" runat="server" />
  <asp:Localize ID="Localize21" runat="server" />
  <asp:Localize ID="Localize97" runat="server" />
  <asp:Localize ID="Localize98" runat="server" />
  <asp:Localize ID="Localize99" runat="server" />
  <asp:Localize ID="Localize100" runat="server" />
  <asp:Localize ID="Localize101" runat="server" />
  <asp:Localize ID="Localize102" runat="server" />
  <asp:Localize ID="Localize103" runat="server" />
  <asp:Localize ID="Localize104" runat="server" />
  <asp:Localize ID="Localize105" runat="server" />
  <asp:Localize ID="Localize22" runat="server" />
  <select id="OptionsGeneralTabContentThemesID" runat="server"></select>
  <asp:UpdatePanel ID="idGenPanel_Save" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:Localize ID="Localize23" runat="server" />
  <asp:Localize ID="Localize24" runat="server" />
  <asp:Localize ID="Localize25" runat="server" />
  <asp:Localize ID="Localize26" runat="server" />
  <asp:Localize ID="Localize27" runat="server" />
  <asp:Localize ID="Localize28" runat="server" />
  <asp:Localize ID="Localize29" runat="server" />
  <div id="idELSubMSel_Conf" runat="server"></div>
  <asp:Localize ID="Localize30" runat="server" />
  <asp:Localize ID="Localize31" runat="server" />
  <asp:Localize ID="Localize32" runat="server" />
  <asp:UpdatePanel ID="idSubPanel_Save" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:Localize ID="Localize33" runat="server" />
  <asp:Localize ID="Localize34" runat="server" />
  <asp:Localize ID="Localize35" runat="server" />
  <asp:Localize ID="Localize36" runat="server" />
  <asp:Localize ID="Localize37" runat="server" />
  <asp:Localize ID="Localize38" runat="server" />
  <select id="idElEmDrp_User" runat="server"></select>
  <asp:Localize ID="Localize39" runat="server" />
  <asp:Localize ID="Localize40" runat="server" />
  <asp:Localize ID="Localize41" runat="server" />
  <asp:Localize ID="Localize42" runat="server" />
  <asp:Localize ID="Localize43" runat="server" />
  <asp:Localize ID="Localize44" runat="server" />
  <div id="idEmCont_En_TO" runat="server"></div>
  <asp:Localize ID="Localize45" runat="server" />
  <div id="idEmCont_En_BCC" runat="server"></div>
  <asp:Localize ID="Localize46" runat="server" />
  <div id="idEmCont_En_SUB" runat="server"></div>
  <asp:Localize ID="Localize47" runat="server" />
  <asp:Localize ID="Localize94" runat="server" />
  <div id="idEmCont_En_body" runat="server"></div>
  <asp:Localize ID="Localize48" runat="server" />
  <asp:Localize ID="Localize49" runat="server" />
  <asp:UpdatePanel ID="idEmPanel_Save" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:Localize ID="Localize50" runat="server" />
  <asp:Localize ID="Localize51" runat="server" />
  <asp:Localize ID="Localize52" runat="server" />
  <asp:Localize ID="Localize53" runat="server" />
  <asp:Localize ID="Localize54" runat="server" />
  <asp:Localize ID="Localize55" runat="server" />
  <asp:Localize ID="Localize56" runat="server" />
  <asp:Localize ID="Localize107" runat="server" />
  <asp:Localize ID="Localize57" runat="server" />
  <dx:ASPxUploadControl ID="ASPxUploadControl2" runat="server" OnFileUploadComplete="UploadControl_FileUploadComplete" />
  <asp:Localize ID="Localize58" runat="server" />
  <asp:Localize ID="Localize59" runat="server" />
  <div id="idDocTemplate" runat="server"></div>
  <asp:UpdatePanel ID="idDocTemFUp" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dxre:ASPxRichEdit ID="DemoRichEdit" runat="server" OnPreRender="DemoRichEdit_PreRender" OnCallback="DemoRichEdit_Callback" />
  <dxss:ASPxSpreadsheet ID="Spreadsheet" runat="server" OnPreRender="Spreadsheet_PreRender" OnCallback="Spreadsheet_Callback" />
  <asp:Localize ID="Localize60" runat="server" />
  <asp:UpdatePanel ID="upPanelOpenVault" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:Localize ID="Localize61" runat="server" />
  <div id="idELDocTem_loc_Path" runat="server"></div>
  <asp:Localize ID="Localize62" runat="server" />
  <div id="idELDocTem_loc_NAME" runat="server"></div>
  <asp:Localize ID="Localize63" runat="server" />
  <asp:Localize ID="Localize64" runat="server" />
  <asp:Localize ID="Localize65" runat="server" />
  <select id="idSubDrp_Wflow" runat="server"></select>
  <asp:Localize ID="Localize66" runat="server" />
  <asp:Localize ID="Localize67" runat="server" />
  <select id="idSubDrp_DocStat" runat="server"></select>
  <asp:Localize ID="Localize68" runat="server" />
  <asp:Localize ID="Localize96" runat="server" />
  <asp:Localize ID="Localize106" runat="server" />
  <asp:Localize ID="Localize69" runat="server" />
  <select id="idELDocTemDrp_DocPf" runat="server"></select>
  <asp:UpdatePanel ID="upPropertyBind" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <div id="idDocTem_BindProperty" runat="server"></div>
  <asp:UpdatePanel ID="idDocTemPanel_Save" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:Localize ID="Localize70" runat="server" />
  <asp:Localize ID="Localize71" runat="server" />
  <asp:Localize ID="Localize72" runat="server" />
  <asp:Localize ID="Localize73" runat="server" />
  <asp:Localize ID="Localize74" runat="server" />
  <select id="idELSecDrp_Visible" runat="server"></select>
  <asp:Localize ID="Localize75" runat="server" />
  <asp:Localize ID="Localize76" runat="server" />
  <select id="idELSecDrp_Mgr" runat="server"></select>
  <asp:Localize ID="Localize77" runat="server" />
  <asp:Localize ID="Localize78" runat="server" />
  <select id="idELSecDrp_Edt" runat="server"></select>
  <asp:Localize ID="Localize79" runat="server" />
  <asp:UpdatePanel ID="upSaveSecurity" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:Localize ID="Localize80" runat="server" />
  <asp:Localize ID="Localize81" runat="server" />
  <asp:Localize ID="Localize82" runat="server" />
  <asp:Localize ID="Localize83" runat="server" />
  <asp:Localize ID="Localize84" runat="server" />
  <asp:Localize ID="Localize85" runat="server" />
  <asp:Localize ID="Localize86" runat="server" />
  <div id="divQRCode" runat="server"></div>
  <asp:Localize ID="Localize87" runat="server" />
  <asp:UpdatePanel ID="idSharePanel_Save" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:Localize ID="Localize88" runat="server" />
  <asp:Localize ID="Localize89" runat="server" />
  <asp:Localize ID="Localize92" runat="server" />
  <asp:Localize ID="Localize183" runat="server" />
  <div id="idRulesDIV" runat="server"></div>
  <asp:UpdatePanel ID="idUpFieldsRules" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <asp:Localize ID="Localize180" runat="server" />
  <asp:Localize ID="Localize95" runat="server" />
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl2" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</asp:Content>
