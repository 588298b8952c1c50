<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.ConfigSecurity" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- A workflow's security template (class ConfigSecurity): the users and groups with their twelve Y/N rights, kept in
     the session's "dtSecurity" (the opening page fills it); "Update_GvSecurity##<A|E>##<id>##<name>##<rights>" adds or
     edits an entry (AddSecurity.aspx, opened by Add and Edit in GeneralWindowNoRefresh), "REMOVE" removes the focused
     one, "CANCEL" leaves the list as it was; Save and Cancel close the window of the page that opened it (FlagEntry:
     parent._GeneralWindowNoRefresh). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Workflow security</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function btnRemove_Click(s, e) { __doPostBack('', 'REMOVE'); }
  function btnCancel_Click(s, e) { __doPostBack('', 'CANCEL'); parent._GeneralWindowNoRefresh.Hide(); }
  function OpenAddSecurity(q) { GeneralWindowNoRefresh.SetContentUrl('AddSecurity.aspx?' + q); GeneralWindowNoRefresh.Show(); }
  function HideGeneralWindow() { GeneralWindowNoRefresh.Hide(); }   // AddSecurity's Cancel
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxRoundPanel ID="rdPnlCondigSecurity" runat="server" HeaderText="Security">
    <asp:UpdatePanel ID="UPConfigSecurity" runat="server" UpdateMode="Conditional"><ContentTemplate>
      <dx:ASPxGridView ID="gdRight" runat="server" KeyFieldName="GUID" OnHtmlRowCreated="gdRight_HtmlRowCreated">
        <Columns>
        <dx:GridViewDataTextColumn FieldName="GUID" />
        <dx:GridViewDataTextColumn FieldName="USER" Caption="User / group">
          <DataItemTemplate><asp:Image ID="img" runat="server" /><asp:Label ID="lblUser" runat="server" /></DataItemTemplate>
        </dx:GridViewDataTextColumn>
        <dx:GridViewDataTextColumn FieldName="LIST" Caption="LIST" />
        <dx:GridViewDataTextColumn FieldName="PREVIEW" Caption="PREVIEW" />
        <dx:GridViewDataTextColumn FieldName="READ" Caption="READ" />
        <dx:GridViewDataTextColumn FieldName="NEWFILE" Caption="NEWFILE" />
        <dx:GridViewDataTextColumn FieldName="CREATEVERSION" Caption="CREATEVERSION" />
        <dx:GridViewDataTextColumn FieldName="UNDOCHECKOUT" Caption="UNDOCHECKOUT" />
        <dx:GridViewDataTextColumn FieldName="OVERWRITEANDDELETE" Caption="OVERWRITEANDDELETE" />
        <dx:GridViewDataTextColumn FieldName="CHANGESECURITY" Caption="CHANGESECURITY" />
        <dx:GridViewDataTextColumn FieldName="CHANGEOWNER" Caption="CHANGEOWNER" />
        <dx:GridViewDataTextColumn FieldName="NEWFOLDER" Caption="NEWFOLDER" />
        <dx:GridViewDataTextColumn FieldName="EXPORT" Caption="EXPORT" />
        <dx:GridViewDataTextColumn FieldName="SETAVAILABLEPROFILE" Caption="SETAVAILABLEPROFILE" />
        </Columns>
      </dx:ASPxGridView>
    </ContentTemplate></asp:UpdatePanel>
  </dx:ASPxRoundPanel>
  <dx:ASPxButton ID="btnAdd" runat="server" Text="Add" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ OpenAddSecurity('MODE=N'); }" />
  <dx:ASPxButton ID="btnEdit" runat="server" Text="Edit" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ var id = gdRight.GetRowKey(gdRight.GetFocusedRowIndex()); if (id) OpenAddSecurity('GUID=' + encodeURIComponent(id)); }" />
  <dx:ASPxButton ID="btnRemove" runat="server" Text="Remove" AutoPostBack="false"><ClientSideEvents Click="btnRemove_Click" /></dx:ASPxButton>
  <dx:ASPxButton ID="btnSave" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ parent._GeneralWindowNoRefresh.Hide(); }" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false"><ClientSideEvents Click="btnCancel_Click" /></dx:ASPxButton>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl2" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
