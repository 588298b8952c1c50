<%@ Control Language="C#" AutoEventWireup="true" Inherits="EvlaVia.UCAttachment" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The list of documents or users a workflow page attaches (UCAttachment): one item per row of its table
     (ICON, ATTACHMENTNAME, ATTACHMENTID); GetItemList reads the items' lblID, GetItemNameList their lblName. --%>
<dx:ASPxDataView ID="DVDocs" runat="server" OnItemCommand="DVDocs_ItemCommand">
  <ItemTemplate>
    <dx:ASPxLabel ID="lblID" runat="server" Text='<%# Eval("ATTACHMENTID") %>' Visible="false" />
    <dx:ASPxLabel ID="lblName" runat="server" Text='<%# Eval("ATTACHMENTNAME") %>' />
    <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text='<%# Eval("FILENAMEPATH") %>' Visible="false" />
  </ItemTemplate>
</dx:ASPxDataView>
<asp:HiddenField ID="HdnFileIDs" runat="server" />
<asp:HiddenField ID="HdnAddedFileNames" runat="server" />
<asp:HiddenField ID="HdnRemovedFileNames" runat="server" />
<asp:HiddenField ID="HdnIsTriggeredByUser" runat="server" />
<asp:HiddenField ID="HdnShowOnlyInitiator" runat="server" />
<asp:HiddenField ID="HdnShowWFUser" runat="server" />
<dx:ASPxPopupMenu ID="ContextMenuDocs" runat="server" />
<dx:ASPxHyperLink ID="lnkAddDoc" runat="server" Text="Add" ClientSideEvents-Click="function(s,e){ if (window.BrowseFor) BrowseFor(s.GetMainElement().id.replace(/_lnkAddDoc$/, '')); }" />
<dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
