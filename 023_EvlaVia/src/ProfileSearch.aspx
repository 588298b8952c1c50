<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.ProfileSearch" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- ProfileSearch (SID=<saved search> to refine one): the controls its code-behind declares, in their plainest working
     markup, with the events it handles. The content grid asks for name/text, text in files, dates, flag and document id;
     the profile list fills the index grid (as NewFolder's, with the date conditions of a search); Search lists the
     results in the explorer (the session's DTSEARCH, shown by the parent's UpdateMain). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Profile search</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">function HideProcessWindow() { } window.UpdateMain = function () { if (parent.UpdateMain) parent.UpdateMain(); };</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <dx:ASPxHiddenField ID="HDNFFID" runat="server" />
  <dx:ASPxHiddenField ID="hdnfldname" runat="server" />
  <dx:ASPxPopupControl ID="ASPxPopupControl1" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl22" runat="server" /></dx:ASPxPopupControl>
  <dx:ASPxLabel ID="lblContName" runat="server" />
  <dx:ASPxGridView ID="grdContent" runat="server" KeyFieldName="ID" AutoGenerateColumns="false" OnHtmlRowCreated="grdContent_HtmlRowCreated" OnHtmlDataCellPrepared="grdContent_HtmlDataCellPrepared">
    <Columns>
      <dx:GridViewDataTextColumn FieldName="NAME" Caption="Search in"><DataItemTemplate>
        <dx:ASPxLabel ID="lblContName" runat="server" Visible="false" /> <dx:ASPxImage ID="imgTooltip" runat="server" Visible="false" />
      </DataItemTemplate></dx:GridViewDataTextColumn>
      <dx:GridViewDataTextColumn FieldName="VALUE" Caption="Value"><DataItemTemplate>
        <dx:ASPxTextBox ID="txtContPropVal" runat="server" Visible="false" />
        <dx:ASPxComboBox ID="cmbContDateCriteria" runat="server" Visible="false" ClientSideEvents-SelectedIndexChanged="function(s){var v=s.value,c=s.closest('td'),show=function(n,b){var e=c.querySelector('[id*='+n+']');if(e)e.style.display=b?'':'none';};show('CmbDatePropValue',v=='IS'||v=='');show('DtContPropValue',v.length==1);show('SpnPropValue',v=='IN'||v=='WITHIN');show('lblContPropVal',v=='IN'||v=='WITHIN');}" />
        <dx:ASPxComboBox ID="CmbDatePropValue" runat="server" />
        <dx:ASPxDateEdit ID="DtContPropValue" runat="server" />
        <dx:ASPxSpinEdit ID="SpnPropValue" runat="server" />
        <dx:ASPxLabel ID="lblContPropVal" runat="server" />
        <dx:ASPxComboBox ID="cmbFlag" runat="server" Visible="false" />
      </DataItemTemplate></dx:GridViewDataTextColumn>
    </Columns>
  </dx:ASPxGridView>
  <asp:UpdatePanel ID="UpdateProfile" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
    <dx:ASPxLabel ID="lblProfile1" runat="server" Text="Profile" />
    <dx:ASPxComboBox ID="cmbProfile" runat="server" AutoPostBack="true" OnSelectedIndexChanged="cmbProfile_SelectedIndexChanged" />
    <asp:HiddenField ID="ExternalProfile" runat="server" Value="False" />
    <dx:ASPxHiddenField ID="hfPropDS" runat="server" />
    <asp:GridView ID="GrdProfileProps" runat="server" AutoGenerateColumns="false" ShowHeader="false" OnRowDataBound="GrdProfileProps_RowDataBound" OnRowUpdating="GrdProfileProps_RowUpdating">
      <Columns>
        <asp:BoundField DataField="PROPERTYNAME" />
        <asp:TemplateField><ItemTemplate>
          <dx:ASPxComboBox ID="TxtPropValue" runat="server" Visible="false" DropDownStyle="DropDown" />
          <dx:ASPxDateEdit ID="DtPropValue" runat="server" Visible="false" />
          <dx:ASPxComboBox ID="CmbPropValue" runat="server" Visible="false" />
          <dx:ASPxTextBox ID="txtMask_PropVal" runat="server" Visible="false" />
          <dx:ASPxSpinEdit ID="SpnPropValue" runat="server" Visible="false" />
          <dx:ASPxComboBox ID="cmbPPDateCriteria" runat="server" Visible="false" />
          <dx:ASPxDateEdit ID="DtPPDatePropValue" runat="server" ClientVisible="false" />
          <dx:ASPxComboBox ID="CmbPPDatePropValue" runat="server" ClientVisible="false" />
          <dx:ASPxSpinEdit ID="spnPPDatePropVal" runat="server" ClientVisible="false" />
          <dx:ASPxLabel ID="lblDatePropVal" runat="server" ClientVisible="false" />
        </ItemTemplate></asp:TemplateField>
        <asp:TemplateField><ItemTemplate>
          <asp:ImageButton ID="BtnAddProfileProperty" runat="server" ImageUrl="~/images/blank.png" AlternateText="+" ToolTip="Add a value" Visible="false" />
          <asp:ImageButton ID="BtnRemoveProfileProperty" runat="server" ImageUrl="~/images/blank.png" AlternateText="-" ToolTip="Remove this value" Visible="false" />
          <asp:ImageButton ID="btnUniqueVal" runat="server" ImageUrl="~/images/blank.png" AlternateText="unique" ToolTip="Unique value" />
          <asp:ImageButton ID="BtnRequiredProfileProperty" runat="server" ImageUrl="~/images/blank.png" AlternateText="required" ToolTip="Required" />
        </ItemTemplate></asp:TemplateField>
      </Columns>
    </asp:GridView>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnSaveRefinedCriteria" runat="server" Text="Save refined criteria" OnClick="btnSaveRefinedCriteria_Click" />
  <dx:ASPxButton ID="btnsearch" runat="server" Text="Search" OnClick="btnSearch_Click" />
  <dx:ASPxButton ID="btncancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){if (parent.GeneralWindow) parent.GeneralWindow.Hide();}" />
</form>
</body>
</html>
