<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.FlagEntry" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- FlagEntry (FLAGID: the document status to edit, none for a new one): its name, description, icon, whether it keeps a
     version, and the security and ownership it gives a document; "Save" posts the argument Save. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Document status</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function HideProcessWindow() { }
  // Configure: the status's users and groups (the session's dtSecurity, which Save reads) in ConfigWorkflowSecurity
  function OpenSecurity() { _GeneralWindowNoRefresh.SetHeaderText('Security'); _GeneralWindowNoRefresh.SetContentUrl('ConfigWorkflowSecurity.aspx'); _GeneralWindowNoRefresh.Show(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPFlagMain" runat="server"><ContentTemplate>
    <dx:ASPxRoundPanel ID="rdDocStatus" runat="server" HeaderText="Document status">
      <dx:ASPxLabel ID="lblStatusName" runat="server" Text="Name" /> <dx:ASPxTextBox ID="txtStatusName" runat="server" />
      <dx:ASPxLabel ID="lblDesc" runat="server" Text="Description" /> <dx:ASPxTextBox ID="txtDesc" runat="server" />
      <dx:ASPxLabel ID="lblFlag" runat="server" Text="Icon" /> <dx:ASPxComboBox ID="cmbFlag" runat="server" ValueField="FLAGID" TextField="FLAGID" ImageUrlField="FLAGPATH" />
      <dx:ASPxLabel ID="lblMaintainVersion" runat="server" Text="Keep a version" /> <dx:ASPxCheckBox ID="chkMaintanVersion" runat="server" />
    </dx:ASPxRoundPanel>
    <dx:ASPxRoundPanel ID="rdDocChanges" runat="server" HeaderText="Changes to the document">
      <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Security" /> <dx:ASPxCheckBox ID="chkDocSecurity" runat="server" />
      <dx:ASPxRadioButtonList ID="rdSecurity" runat="server" Value="0"><Items>
        <dx:ListEditItem Text="These users and groups" Value="0" /><dx:ListEditItem Text="Clear the security" Value="1" />
      </Items></dx:ASPxRadioButtonList>
      <dx:ASPxButton ID="btnConfigure" runat="server" Text="Configure" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ OpenSecurity(); }" /></dx:ASPxButton>
      <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Owner" /> <dx:ASPxCheckBox ID="chkDocOwnerShip" runat="server" />
      <dx:ASPxComboBox ID="cmbDocOwnership" runat="server" ValueField="USERID" TextField="USERNAME" />
    </dx:ASPxRoundPanel>
    <dx:ASPxButton ID="btnSave" runat="server" Text="Save" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ __doPostBack('', 'Save'); }" /></dx:ASPxButton>
    <dx:ASPxButton ID="btnCencel" runat="server" Text="Cancel" AutoPostBack="false"><ClientSideEvents Click="function(s,e){ parent._GeneralWindowNoRefresh.Hide(); }" /></dx:ASPxButton>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server" ClientInstanceName="_GeneralWindowNoRefresh"><dx:PopupControlContentControl ID="PopupControlContentControl2" runat="server" /></dx:ASPxPopupControl>
  <asp:HiddenField ID="hdnSecurityTemplateID" runat="server" />
</form>
</body>
</html>
