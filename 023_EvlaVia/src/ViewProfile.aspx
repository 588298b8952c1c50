<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.ViewProfile" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- ViewProfile (FID=<file or folder>, or WFINSTID=<workflow instance>): the explorer's profile panel. The controls its
     code-behind declares, in their plainest working markup, with the events it handles: the item's summary, its profile
     and index values; Edit shows the index grid (as NewFolder's), Save writes them, Cancel shows them again. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Profile</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">function HideProcessWindow() { }</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <div id="TOPPREV" runat="server"></div>
  <asp:UpdatePanel ID="UPProfileProperties" runat="server" UpdateMode="Conditional"><ContentTemplate>
  <table id="tbgeneral" runat="server">
    <tr><td><img id="imgFile" runat="server" alt="" src="images/blank.png" /> <dx:ASPxLabel ID="lblfilename" runat="server" /> <img id="imgfav" runat="server" alt="" src="images/blank.png" /></td></tr>
    <tr><td><dx:ASPxLabel ID="lblFID" runat="server" /> <dx:ASPxImage ID="imgFlag" runat="server" /> <dx:ASPxLabel ID="lblFlagName" runat="server" /></td></tr>
    <tr id="trVer" runat="server"><td><dx:ASPxLabel ID="lblVernotes" runat="server" EncodeHtml="false" /></td></tr>
    <tr id="trModify" runat="server"><td><dx:ASPxLabel ID="lblModifiedby" runat="server" EncodeHtml="false" /></td></tr>
    <tr id="trCheckout" runat="server"><td><img id="imgchkout" runat="server" alt="" src="images/blank.png" /> <dx:ASPxLabel ID="lblCheckoutBy" runat="server" EncodeHtml="false" /></td></tr>
    <tr id="trsep1" runat="server"><td></td></tr>
    <tr id="trsep2" runat="server"><td></td></tr>
    <tr id="trWF" runat="server"><td><img id="imgwf" runat="server" alt="" src="images/blank.png" /> <dx:ASPxLabel ID="lblWfname" runat="server" EncodeHtml="false" /> <dx:ASPxLabel ID="lblStep" runat="server" EncodeHtml="false" /></td></tr>
    <tr id="trSign" runat="server"><td><dx:ASPxLabel ID="lblsign" runat="server" EncodeHtml="false" /></td></tr>
    <tr id="trRtn" runat="server"><td><dx:ASPxLabel ID="lblrtn" runat="server" EncodeHtml="false" /></td></tr>
    <tr id="trlast" runat="server"><td></td></tr>
  </table>
  <dx:ASPxLabel ID="lblProfile1" runat="server" Text="Profile" />
  <dx:ASPxLabel ID="PnlProfile_LblProfile" runat="server" />
  <dx:ASPxComboBox ID="DDLProfiles" runat="server" AutoPostBack="true" OnSelectedIndexChanged="DDLProfiles_SelectedIndexChanged" />
  <asp:ImageButton ID="PnlProfile_BtnEditProfile" runat="server" ImageUrl="~/images/blank.png" AlternateText="Edit" ToolTip="Edit" OnClick="PnlProfile_BtnEditProfile_Click" />
  <asp:ImageButton ID="PnlProfile_BtnSaveProfile" runat="server" ImageUrl="~/images/blank.png" AlternateText="Save" ToolTip="Save" OnClick="PnlProfile_BtnSaveProfile_Click" />
  <asp:ImageButton ID="PnlProfile_BtnCancelProfile" runat="server" ImageUrl="~/images/blank.png" AlternateText="Cancel" ToolTip="Cancel" OnClick="PnlProfile_BtnCancelProfile_Click" />
  <asp:HiddenField ID="PnlProfile_HdnFileFolderID" runat="server" />
  <asp:HiddenField ID="UpdateGrid" runat="server" />
  <asp:HiddenField ID="ExternalProfile" runat="server" Value="False" />
  <dx:ASPxHiddenField ID="hfPropDS" runat="server" />
  <dx:ASPxLoadingPanel ID="lpProfile" runat="server" />
  <table id="TblEditProfile" runat="server"><tr id="Tr1" runat="server"><td id="Td1" runat="server"><div id="divEdit" runat="server">
            <asp:GridView ID="GrdEditProfileProps" runat="server" AutoGenerateColumns="false" ShowHeader="false" OnRowDataBound="GrdEditProfileProps_RowDataBound">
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
  </div></td></tr></table>
  <table id="TblViewProfile" runat="server"><tr id="Tr2" runat="server"><td id="Td2" runat="server"><div id="divView" runat="server">
    <dx:ASPxGridView ID="GrdViewProfilePropsDevExp" runat="server" AutoGenerateColumns="false" OnHtmlDataCellPrepared="GrdViewProfilePropsDevExp_HtmlDataCellPrepared" OnHtmlRowPrepared="GrdViewProfilePropsDevExp_HtmlRowPrepared">
      <Columns><dx:GridViewDataTextColumn FieldName="PROPERTYNAME" Caption="Index" /><dx:GridViewDataTextColumn FieldName="PROPERTYVALUE" Caption="Value" /></Columns>
    </dx:ASPxGridView>
  </div></td></tr></table>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxPopupControl ID="PopupAddStaticValue" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl19" runat="server">
    <dx:ASPxComboBox ID="cmbPropValStatic" runat="server" OnCallback="cmbPropValStatic_Callback" />
  </dx:PopupControlContentControl></dx:ASPxPopupControl>
</form>
</body>
</html>
