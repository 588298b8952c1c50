<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.unprocessedlist" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- unprocessedlist (DEST=<folder> OPERATION=UPLOAD: the imported files whose names the folder holds; other operations:
     copies and moves; DEST=ERROR: the items that failed): the controls its code-behind declares, in their plainest
     working markup, with the events it handles. Each duplicate row offers a new version (with notes), overwrite or keep
     both; OK posts "Performoverwrite", then closes the window (ShowErrorList) or lists the items that failed. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Unprocessed items</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">function HideProcessWindow() { }
  // the window closes as the explorer lists its folder again (RefreshGrid hides the window it is in); made in the
  // explorer's own scope, as it outlives this page
  if (!parent.OverwriteWndow) parent.OverwriteWndow = { Hide: new parent.Function('if (window.RefreshGrid) RefreshGrid(); else if (window.GeneralWindow) GeneralWindow.Hide();') };
  // OK done: the items that failed are listed (DEST=ERROR, whose OK closes), else the window closes
  function ShowErrorList(failed) { if (failed) window.location = 'unprocessedlist.aspx?DEST=ERROR&OPERATION=ERROR'; else parent.OverwriteWndow.Hide(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxRoundPanel ID="ASPxRoundPanel2" runat="server" HeaderText="Items already there"><dx:PanelContent ID="PanelContent2" runat="server">
  <asp:UpdatePanel ID="UpdateTab" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxGridView ID="gvFileList" runat="server" KeyFieldName="SID" AutoGenerateColumns="false" PreviewFieldName="VERSIONNOTES"
        OnHtmlRowCreated="gvFileList_HtmlRowCreated" OnHtmlDataCellPrepared="gvFileList_HtmlDataCellPrepared">
      <Columns>
        <dx:GridViewDataTextColumn FieldName="TICK" Caption=" "><DataItemTemplate>
          <dx:ASPxCheckBox ID="chkTick" runat="server" Checked="true" />
        </DataItemTemplate></dx:GridViewDataTextColumn>
        <dx:GridViewDataTextColumn FieldName="NAME" Caption="Name" />
        <dx:GridViewDataTextColumn FieldName="VERSIONTICK" Caption="Action"><DataItemTemplate>
          <dx:ASPxRadioButtonList ID="rdVersionTick" runat="server" SelectedIndex="0"><Items><dx:ListEditItem Text="New version" Value="0" /><dx:ListEditItem Text="Overwrite" Value="1" /><dx:ListEditItem Text="Keep both" Value="2" /></Items></dx:ASPxRadioButtonList>
          <dx:ASPxTextBox ID="txtVerNotes" runat="server" NullText="Version notes" />
          <dx:ASPxLabel ID="lblOWWarning" runat="server" />
        </DataItemTemplate></dx:GridViewDataTextColumn>
      </Columns>
    </dx:ASPxGridView>
  </ContentTemplate></asp:UpdatePanel>
  </dx:PanelContent></dx:ASPxRoundPanel>
  <dx:ASPxLabel ID="lblNote" runat="server" />
  <dx:ASPxLabel ID="lblFooter" runat="server" />
  <dx:ASPxButton ID="btnOK" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','Performoverwrite');}" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" OnClick="btnCancel_Click" />
</form>
</body>
</html>
