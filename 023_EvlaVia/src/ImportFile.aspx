<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.ImportFile" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- ImportFile: the controls its code-behind declares, in their plainest working markup, with the events it handles. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>ImportFile</title><link rel="stylesheet" href="css/site.css" /><script type="text/javascript">function HideProcessWindow() { }</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <asp:HiddenField ID="TxtFilesAttached" runat="server" />
  <asp:UpdatePanel ID="UPProperties" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxLabel ID="lblProfile" runat="server" />
  <dx:ASPxComboBox ID="DDLProfiles" runat="server" OnSelectedIndexChanged="DDLProfiles_SelectedIndexChanged" />
  <dx:ASPxRoundPanel ID="RndpnlGrid" runat="server" />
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
            </ItemTemplate></asp:TemplateField>
          </Columns>
        </asp:GridView>
  <dx:ASPxLabel ID="lblSection" runat="server" />
  <dx:ASPxComboBox ID="DDLSection" runat="server" />
  <dx:ASPxLabel ID="lblDescription" runat="server" />
  <dx:ASPxTextBox ID="TxtDescription" runat="server" />
  <dx:ASPxButton ID="btnApplytoAll" runat="server" />
  <dx:ASPxButton ID="BtnImport" runat="server" />
  <dx:ASPxButton ID="btnCancel" runat="server" />
  <dx:ASPxRoundPanel ID="RndpnlFilelist" runat="server" />
  <asp:UpdatePanel ID="UPFiles" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxGridView ID="GrdAttachments" runat="server" OnHtmlRowCreated="GrdAttachments_HtmlRowCreated" />

  <dx:ASPxPopupControl ID="WinMessage" runat="server" />
  <dx:PopupControlContentControl ID="PopupControlContentControl9" runat="server" />
</form>
</body>
</html>
