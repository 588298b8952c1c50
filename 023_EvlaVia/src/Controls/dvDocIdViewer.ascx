<%@ Control Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Controls.dvDocIdViewer" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- dvDocIdViewer: the controls its code-behind declares, in their plainest working markup, with the events it handles. --%>
<dx:ASPxRoundPanel ID="ASPxRoundPanel1" runat="server" />
<dx:ASPxPanel ID="ASPxPanel1" runat="server" />
<dx:PanelContent ID="PanelContent1" runat="server" />
<dx:ASPxTokenBox ID="aspxDvDocIdtoken" runat="server" />
<dx:ASPxComboBox ID="cmbDocId" runat="server" />
<dx:ASPxHiddenField ID="ASPxHiddenField1" runat="server" />
<dx:ASPxPopupControl ID="CounterPopup" runat="server" />
<dx:ASPxLabel ID="counterLabel" runat="server" />
<dx:ASPxTextBox ID="tbCounter" runat="server" />
<dx:ASPxLabel ID="ASPxLabel1" runat="server" />
<dx:ASPxButton ID="btnCounterOK" runat="server" />
<dx:ASPxButton ID="btnCounterCancel" runat="server" />
<dx:ASPxPopupControl ID="aspxCustomTextPopup" runat="server" />
<dx:ASPxLabel ID="lblCustomText" runat="server" />
<dx:ASPxTextBox ID="customTextbox" runat="server" />
<dx:ASPxButton ID="customBtn" runat="server" />
