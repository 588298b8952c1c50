<%@ Control Language="C#" AutoEventWireup="true" Inherits="EvlaVia.ctlWFActions" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The actions a workflow transition takes on its documents (ctlWFActions): flag, copy/move/export location, security
     and e-mail template, rename, description, notes, section, relation, shortcut, index values, PDF conversion;
     GetActionValue reads them, SetActionValue fills them. The location pickers are client script (not here). --%>
<asp:HiddenField ID="hdnPropertyList" runat="server" />
<dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Set flag" /> <dx:ASPxComboBox ID="cmbFlag" runat="server" /> <asp:HiddenField ID="hdnFlag" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel4" runat="server" Text="Copy to" /> <dx:ASPxButtonEdit ID="btnCopyTo" runat="server" /> <asp:HiddenField ID="hdnCopyTo" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel5" runat="server" Text="Move to" /> <dx:ASPxButtonEdit ID="btnMoveTo" runat="server" /> <asp:HiddenField ID="hdnMoveTo" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel15" runat="server" Text="Export to" /> <dx:ASPxButtonEdit ID="btnExportTo" runat="server" /> <asp:HiddenField ID="hdnExportTo" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel6" runat="server" Text="Shortcut in" /> <dx:ASPxButtonEdit ID="btnShortcut" runat="server" /> <asp:HiddenField ID="hdnShortcut" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel7" runat="server" Text="Relate with" /> <dx:ASPxButtonEdit ID="btnRelatewith" runat="server" /> <asp:HiddenField ID="hdnRelatewith" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel9" runat="server" Text="Set indexes" /> <dx:ASPxButtonEdit ID="btnSetIndex" runat="server" /> <asp:HiddenField ID="hdnSetIndexIDs" runat="server" /> <asp:HiddenField ID="hdnSetIndexValues" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Security" /> <dx:ASPxGridLookup ID="glkpSecurity" runat="server" KeyFieldName="TEMPLATEID" OnDataBinding="glkpSecurity_DataBinding" /> <asp:HiddenField ID="hdnSecurity" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel12" runat="server" Text="E-mail template" /> <dx:ASPxGridLookup ID="glkpEmailTemplate" runat="server" KeyFieldName="ID" OnDataBinding="glkpEmailTemplate_DataBinding" /> <asp:HiddenField ID="hdnEmailTemplate" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel13" runat="server" Text="Rename to" /> <dx:ASPxButtonEdit ID="btnRename" runat="server" /> <asp:HiddenField ID="hdnRename" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel14" runat="server" Text="Description" /> <dx:ASPxTextBox ID="txtSetDesc" runat="server" /> <asp:HiddenField ID="hdnDesc" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel8" runat="server" Text="Document notes" /> <dx:ASPxMemo ID="txtDocNotes" runat="server" /> <asp:HiddenField ID="hdnDocNotes" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Section" /> <dx:ASPxComboBox ID="DDLSection" runat="server" /> <asp:HiddenField ID="hdnSection" runat="server" /><br />
<dx:ASPxLabel ID="ASPxLabel16" runat="server" Text="Convert to PDF" /> <dx:ASPxCheckBox ID="chkConvertToPdf" runat="server" /> <asp:HiddenField ID="hdnConvertToPdf" runat="server" />
<dx:ASPxLabel ID="ASPxLabel10" runat="server" /> <dx:ASPxLabel ID="ASPxLabel11" runat="server" />
<dx:ASPxCallbackPanel ID="cbPnlMenu" runat="server" OnCallback="cbPnlMenu_Callback"><dx:ASPxPopupMenu ID="ContextDyamicFields" runat="server" /></dx:ASPxCallbackPanel>
<dx:ASPxPopupControl ID="GeneralWindowRefresh1" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl3" runat="server" /></dx:ASPxPopupControl>
