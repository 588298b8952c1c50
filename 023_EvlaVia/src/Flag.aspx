<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.Flag" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Flag: the document flags (FLAGMASTER) and the images left for new ones (images/Flags/<n>.png), in the controls its
     code-behind declares (plainest working markup). Add opens the name and image fields ("Save" mode), Edit loads the
     focused flag ("Edit"), Delete removes it ("Delete"), Save posts "Save". A flag is then set on documents from the
     explorer's status menu (Main's "FLGDV##<flag>##<image>##<ids>"). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Flags</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
function HideProcessWindow() { }
function ShowBottom(mode) { document.getElementById('hdnstrRecMode').value = mode; document.getElementById('pnlBottom').style.display = 'block'; }
function FlagCommand(mode) { document.getElementById('hdnstrRecMode').value = mode; __doPostBack('', mode); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxRoundPanel ID="rdp1" runat="server" HeaderText="Flags">
    <asp:UpdatePanel ID="UPFlagMain" runat="server" UpdateMode="Conditional"><ContentTemplate>
      <dx:ASPxGridView ID="gdFlag" runat="server" KeyFieldName="FLAGID" AutoGenerateColumns="false">
        <Columns>
          <dx:GridViewDataImageColumn FieldName="FLAGPATH" Caption=" " />
          <dx:GridViewDataTextColumn FieldName="FLGNAME" Caption="Name" />
          <dx:GridViewDataTextColumn FieldName="FLAGIMAGEID" Caption="Image" />
        </Columns>
      </dx:ASPxGridView>
    </ContentTemplate></asp:UpdatePanel>
  </dx:ASPxRoundPanel>
  <dx:ASPxButton ID="btnAdd" runat="server" Text="Add" AutoPostBack="false" ClientSideEvents-Click="function(){ShowBottom('Save');}" />
  <dx:ASPxButton ID="btnEditImage" runat="server" Text="Edit" AutoPostBack="false" ClientSideEvents-Click="function(){FlagCommand('Edit');}" />
  <dx:ASPxButton ID="btnDelete" runat="server" Text="Delete" AutoPostBack="false" ClientSideEvents-Click="function(){FlagCommand('Delete');}" />
  <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false" ClientSideEvents-Click="function(){window.close();}" />
  <dx:ASPxPanel ID="pnlBottom" runat="server" style="display:none">
    <asp:UpdatePanel ID="flagCombo" runat="server" UpdateMode="Conditional"><ContentTemplate>
      <dx:ASPxLabel ID="lblName" runat="server" Text="Name" />
      <dx:ASPxTextBox ID="txtName" runat="server" />
      <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Image" />
      <dx:ASPxComboBox ID="cmbFlag" runat="server" ValueField="FLAGID" TextField="FLAGID" ImageUrlField="FLAGPATH" />
    </ContentTemplate></asp:UpdatePanel>
    <dx:ASPxButton ID="btnSave" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('', 'Save');}" />
    <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){document.getElementById('pnlBottom').style.display='none';}" />
  </dx:ASPxPanel>
  <asp:HiddenField ID="hdnstrRecMode" runat="server" />
  <asp:HiddenField ID="hideBottomPanel" runat="server" />
</form>
</body>
</html>
