<%@ Control Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Controls.dvDocIdViewer" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- dvDocIdViewer: the controls its code-behind declares, in their plainest working markup, with the events it handles. --%>
<dx:ASPxRoundPanel ID="ASPxRoundPanel1" runat="server" />
<dx:ASPxPanel ID="ASPxPanel1" runat="server" />
<dx:PanelContent ID="PanelContent1" runat="server" />
<script type="text/javascript">
  // a part chosen in the list is added to the pattern (the page's OK posts the parts; dvDocIDEdit reads <<Counter:n>>, <<Global counter:n>>)
  function AddDocIdPart(part) {
    var box = document.querySelector('[name$="aspxDvDocIdtoken"]'); if (!box || !part) return;
    if (part == 'COUNTER' || part == 'GLOBAL') { window.docIdCounter = part == 'COUNTER' ? 'Counter' : 'Global counter'; CounterPopup.Show(); return; }
    if (part == 'TEXT') { aspxCustomTextPopup.Show(); return; }
    box.value = box.value ? box.value + ',' + part : part;
  }
  // the counter's start (digits) and a text typed in their popups
  function AddDocIdCounter() { var n = document.querySelector('[name$="tbCounter"]').value.trim(); if (!/^\d+$/.test(n)) { alert('Enter the number the counter starts at.'); return; } CounterPopup.Hide(); AddDocIdPart('<<' + window.docIdCounter + ':' + n + '>>'); }
  function AddDocIdText() { var t = document.querySelector('[name$="customTextbox"]').value; aspxCustomTextPopup.Hide(); AddDocIdPart(t); }
</script>
<div><dx:ASPxLabel ID="lblDocIdPattern" runat="server" Text="Document ID pattern" /> <dx:ASPxTokenBox ID="aspxDvDocIdtoken" runat="server" Width="400px" /></div>
<div><dx:ASPxLabel ID="lblDocIdPart" runat="server" Text="Add a part" /> <dx:ASPxComboBox ID="cmbDocId" runat="server" ClientSideEvents-SelectedIndexChanged="function(){var l=document.querySelector('select[name$=cmbDocId]'), v=l.value; l.value=''; AddDocIdPart(v);}"><Items><dx:ListEditItem Text="" Value="" /><dx:ListEditItem Text="&lt;&lt;Cabinet Name&gt;&gt;" Value="&lt;&lt;Cabinet Name&gt;&gt;" /><dx:ListEditItem Text="&lt;&lt;First Level Folder&gt;&gt;" Value="&lt;&lt;First Level Folder&gt;&gt;" /><dx:ListEditItem Text="&lt;&lt;Parent Folder Name&gt;&gt;" Value="&lt;&lt;Parent Folder Name&gt;&gt;" /><dx:ListEditItem Text="Counter" Value="COUNTER" /><dx:ListEditItem Text="Global counter" Value="GLOBAL" /><dx:ListEditItem Text="Text" Value="TEXT" /></Items></dx:ASPxComboBox></div>
<dx:ASPxHiddenField ID="ASPxHiddenField1" runat="server" />
<dx:ASPxPopupControl ID="CounterPopup" runat="server" ClientInstanceName="CounterPopup"><dx:PopupControlContentControl runat="server">
  <dx:ASPxLabel ID="counterLabel" runat="server" Text="Counter" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Start at" /> <dx:ASPxTextBox ID="tbCounter" runat="server" Text="1" />
  <dx:ASPxButton ID="btnCounterOK" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(){AddDocIdCounter();}" />
  <dx:ASPxButton ID="btnCounterCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){CounterPopup.Hide();}" />
</dx:PopupControlContentControl></dx:ASPxPopupControl>
<dx:ASPxPopupControl ID="aspxCustomTextPopup" runat="server" ClientInstanceName="aspxCustomTextPopup"><dx:PopupControlContentControl runat="server">
  <dx:ASPxLabel ID="lblCustomText" runat="server" Text="Text" /> <dx:ASPxTextBox ID="customTextbox" runat="server" />
  <dx:ASPxButton ID="customBtn" runat="server" Text="Add" AutoPostBack="false" ClientSideEvents-Click="function(){AddDocIdText();}" />
</dx:PopupControlContentControl></dx:ASPxPopupControl>
