<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.NewFolder" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- NewFolder (PID=<parent folder>): the controls its code-behind declares, in their plainest working markup, with the
     events it handles. The profile list posts back "Fill_ProfileProperty##<profile>", Save "PerformSave##<icon>"; the
     index grid holds in column 1 the editor of each index's type and in column 2 its buttons (ClsProfile's grid rows). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>New folder</title><link rel="stylesheet" href="css/site.css" /><script type="text/javascript">function HideProcessWindow() { if (parent != window && parent.HideProcessWindow) parent.HideProcessWindow(); }</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager2" runat="server" EnablePageMethods="true" />
  <dx:ASPxRoundPanel ID="ASPxRoundPanel1" runat="server" HeaderText="Folder"><dx:PanelContent ID="PanelContent1" runat="server">
  <asp:UpdatePanel ID="upTemplate" runat="server" UpdateMode="Conditional"><ContentTemplate>
  <table>
    <tr id="TypeRow" runat="server"><td><dx:ASPxLabel ID="ASPxLabel4" runat="server" Text="Type" /></td>
      <td><dx:ASPxRadioButtonList ID="rdType" runat="server"><Items><dx:ListEditItem Text="Folder" Value="0" /><dx:ListEditItem Text="From folder template" Value="1" /></Items></dx:ASPxRadioButtonList>
        <dx:ASPxComboBox ID="cmbTemplate" runat="server" /></td></tr>
    <tr><td><dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Name" /></td><td><dx:ASPxTextBox ID="txtName" runat="server" /></td></tr>
    <tr><td><dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Description" /></td><td><dx:ASPxTextBox ID="txtDesc" runat="server" /></td></tr>
    <tr><td><dx:ASPxLabel ID="ASPxLabel5" runat="server" Text="Notes" /></td><td><dx:ASPxTextBox ID="txtNotes" runat="server" /></td></tr>
    <tr><td><dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Section" /></td><td><dx:ASPxComboBox ID="DDLSection" runat="server" /></td></tr>
    <tr><td><dx:ASPxLabel ID="lblIcon" runat="server" Text="Icon" /></td><td><dx:ASPxImage ID="imgIcon" runat="server" /> <asp:LinkButton ID="LinkButton1" runat="server" Text="Change" /></td></tr>
  </table>
  </ContentTemplate></asp:UpdatePanel>
  </dx:PanelContent></dx:ASPxRoundPanel>
  <dx:ASPxRoundPanel ID="ASPxRoundPanel2" runat="server" HeaderText="Indexes"><dx:PanelContent ID="PanelContent2" runat="server">
  <asp:UpdatePanel ID="upProperties" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <asp:HiddenField ID="ExternalProfile" runat="server" Value="False" />
    <dx:ASPxHiddenField ID="hfPropDS" runat="server" />
    <dx:ASPxLabel ID="lblProfileName" runat="server" Text="Profile" />
    <dx:ASPxComboBox ID="cmbProfile" runat="server" onchange="__doPostBack('','Fill_ProfileProperty##' + this.value);" />
    <dx:ASPxRoundPanel ID="rndpnlgrid" runat="server" ShowHeader="false"><dx:PanelContent runat="server">
      <asp:GridView ID="GrdProfileProps" runat="server" AutoGenerateColumns="false" ShowHeader="false" OnRowDataBound="GrdProfileProps_RowDataBound">
        <Columns>
          <asp:BoundField DataField="PROPERTYNAME" />
          <asp:TemplateField><ItemTemplate>
            <dx:ASPxComboBox ID="TxtPropValue" runat="server" Visible="false" DropDownStyle="DropDown" />
            <dx:ASPxDateEdit ID="DtPropValue" runat="server" Visible="false" />
            <dx:ASPxComboBox ID="CmbPropValue" runat="server" Visible="false" />
            <dx:ASPxTextBox ID="txtMask_PropVal" runat="server" Visible="false" />
            <dx:ASPxSpinEdit ID="SpnPropValue" runat="server" Visible="false" />
          </ItemTemplate></asp:TemplateField>
          <asp:TemplateField><ItemTemplate>
            <asp:ImageButton ID="BtnAddProfileProperty" runat="server" ImageUrl="~/images/blank.png" AlternateText="+" ToolTip="Add a value" OnClick="BtnAddProfileProperty_Click" />
            <asp:ImageButton ID="BtnRemoveProfileProperty" runat="server" ImageUrl="~/images/blank.png" AlternateText="-" ToolTip="Remove this value" Visible="false" OnClick="BtnRemoveProfileProperty_Click" />
            <asp:ImageButton ID="btnUniqueVal" runat="server" ImageUrl="~/images/blank.png" AlternateText="unique" ToolTip="Unique value" />
            <asp:ImageButton ID="BtnRequiredProfileProperty" runat="server" ImageUrl="~/images/blank.png" AlternateText="required" ToolTip="Required" />
            <a href="#" onclick="window.open('AddStaticValue.aspx?PRID=<%# "v_" + Eval("KEY") + "_" + Eval("PROPERTYID") %>', 'AddStaticValue', 'width=420,height=200'); return false;">add value</a>
          </ItemTemplate></asp:TemplateField>
        </Columns>
      </asp:GridView>
    </dx:PanelContent></dx:ASPxRoundPanel>
  </ContentTemplate></asp:UpdatePanel>
  </dx:PanelContent></dx:ASPxRoundPanel>
  <dx:ASPxButton ID="btnSave" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('','PerformSave##' + (document.getElementById('imgIcon').alt || '1'));}" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){if (parent.GeneralWindow) parent.GeneralWindow.Hide();}" />
  <dx:ASPxPopupControl ID="WinMessage" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxPopupControl ID="PopupAddStaticValue" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl19" runat="server">
    <dx:ASPxComboBox ID="cmbPropValStatic" runat="server" OnCallback="cmbPropValStatic_Callback" />
  </dx:PopupControlContentControl></dx:ASPxPopupControl>
</form>
</body>
</html>
