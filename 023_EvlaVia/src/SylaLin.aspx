<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.SylaLin" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- SylaLin (FDID=<folder>): the scanned-file upload. The controls its code-behind declares, in their plainest working
     markup, with the events it handles: the scanner's options (the scanning itself is the browser's scanner plug-in, no
     part of this site), the profile and index grid (as NewFolder's), name, description, notes, section, workflow and
     flag; Import posts "IMPORT##<scanned file's name in the site's Upload folder>". --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Scan</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">function HideProcessWindow() { }</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" EnablePageMethods="true" />
  <dx:ASPxLoadingPanel ID="lpMainGrid" runat="server" />
  <dx:ASPxSplitter ID="ASPxSplitter1" runat="server" />
  <dx:SplitterContentControl ID="SplitterContentControl1" runat="server" />
  <dx:ASPxRoundPanel ID="pnlScanner" runat="server" />
  <dx:ASPxLabel ID="lblScan" runat="server" Text="Scan" />
  <dx:ASPxLabel ID="lblScanner" runat="server" Text="Scanner" />
  <asp:LinkButton ID="lnkChange" runat="server" Text="Change" />
  <dx:ASPxCheckBox ID="chkInterface" runat="server" Text="Interface" /><br />
  <dx:ASPxRoundPanel ID="pnlOption" runat="server" />
  <dx:ASPxLabel ID="lblScanMode" runat="server" Text="Scan Mode" />
  <dx:ASPxComboBox ID="cmbMode" runat="server" /><br />
  <dx:ASPxLabel ID="lblQuality" runat="server" Text="Quality" />
  <dx:ASPxComboBox ID="cmbQuality" runat="server" /><br />
  <dx:ASPxLabel ID="lblSize" runat="server" Text="Size" />
  <dx:ASPxComboBox ID="cmbSize" runat="server" /><br />
  <dx:ASPxLabel ID="lblFormat" runat="server" Text="Format" />
  <dx:ASPxComboBox ID="cmbFormt" runat="server" Value="PDF"><Items><dx:ListEditItem Text="PDF" Value="PDF" /><dx:ListEditItem Text="TIFF (black and white)" Value="TIFBW" /><dx:ListEditItem Text="TIFF (LZW)" Value="TIFLZ" /><dx:ListEditItem Text="JPEG" Value="JPG" /><dx:ListEditItem Text="PNG" Value="PNG" /></Items></dx:ASPxComboBox><br />
  <dx:ASPxRoundPanel ID="pnlSetting" runat="server" />
  <dx:ASPxLabel ID="lblThreshold" runat="server" Text="Threshold" />
  <dx:ASPxLabel ID="lblSetThreshold" runat="server" Text="Set Threshold" />
  <dx:ASPxSpinEdit ID="spnThreshold" runat="server" /><br />
  <dx:ASPxLabel ID="lblBC" runat="server" Text="BC" />
  <dx:ASPxLabel ID="lblBrightness" runat="server" Text="Brightness" />
  <dx:ASPxSpinEdit ID="spBrightness" runat="server" /><br />
  <dx:ASPxLabel ID="lblContrast" runat="server" Text="Contrast" />
  <dx:ASPxSpinEdit ID="spContrast" runat="server" /><br />
  <dx:ASPxCheckBox ID="chkProgress" runat="server" Text="Progress" /><br />
  <dx:ASPxCheckBox ID="chkFeeder" runat="server" Text="Feeder" /><br />
  <dx:ASPxCheckBox ID="chkNegate" runat="server" Text="Negate" /><br />
  <dx:ASPxCheckBox ID="chkPage" runat="server" Text="Page" /><br />
  <dx:ASPxLabel ID="lblSkip" runat="server" Text="Skip" />
  <dx:ASPxSpinEdit ID="spBlank" runat="server" /><br />
  <dx:ASPxLabel ID="lblPercent" runat="server" Text="Percent" />
  <dx:ASPxCheckBox ID="chkOcr" runat="server" Text="Ocr" /><br />
  <dx:ASPxCheckBox ID="chkDeskew" runat="server" Text="Deskew" /><br />
  <dx:ASPxCheckBox ID="chkDuplex" runat="server" Text="Duplex" /><br />
  <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false" ClientSideEvents-Click="function(){if (parent.GeneralWindow) parent.GeneralWindow.Hide();}" />
  <dx:ASPxButton ID="btnScan" runat="server" Text="Scan" AutoPostBack="false" />
  <dx:SplitterContentControl ID="SplitterContentControl2" runat="server" />
  <dx:ASPxRibbon ID="ASPxRibbon1" runat="server" />
  <dx:SplitterContentControl ID="SplitterContentControl3" runat="server" />
  <asp:UpdatePanel ID="UPProperties" runat="server" UpdateMode="Conditional" OnUnload="UPProperties_Unload"><ContentTemplate>
  <asp:HiddenField ID="ExternalProfile" runat="server" Value="False" />
  <dx:ASPxHiddenField ID="hfPropDS" runat="server" />
  <dx:ASPxRoundPanel ID="RndpnlGrid" runat="server" />
  <dx:ASPxLabel ID="lblProfile" runat="server" Text="Profile" />
  <dx:ASPxComboBox ID="DDLProfiles" runat="server" AutoPostBack="true" OnSelectedIndexChanged="DDLProfiles_SelectedIndexChanged" /><br />
        <asp:GridView ID="GrdProfileProps" runat="server" AutoGenerateColumns="false" ShowHeader="false" OnRowDataBound="GrdProfileProps_RowDataBound">
          <Columns>
            <asp:BoundField DataField="PROPERTYNAME" />
            <asp:TemplateField><ItemTemplate>
              <dx:ASPxComboBox ID="TxtPropValue" runat="server" Visible="false" />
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
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxRoundPanel ID="ASPxRoundPanel1" runat="server" />
  <dx:ASPxLabel ID="lblFileName" runat="server" Text="File Name" />
  <dx:ASPxTextBox ID="txtFileName" runat="server" /><br />
  <dx:ASPxLabel ID="lblDescr" runat="server" Text="Descr" />
  <dx:ASPxTextBox ID="txtDescr" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" />
  <dx:ASPxTextBox ID="txtNotes" runat="server" /><br />
  <dx:ASPxLabel ID="lblSection" runat="server" Text="Section" />
  <dx:ASPxComboBox ID="DDLSection" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" />
  <dx:ASPxComboBox ID="DDLWF" runat="server" /><br />
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" />
  <dx:ASPxComboBox ID="cmbFlag" runat="server" /><br />
  <dx:ASPxButton ID="btnImport" runat="server" Text="Import" AutoPostBack="false" ClientInstanceName="_btnImport" ClientSideEvents-Click="function(){__doPostBack('','IMPORT##' + (prompt('Scanned file') || ''));}" />
  <dx:ASPxGlobalEvents ID="gblEvent" runat="server" />
</form>
</body>
</html>
