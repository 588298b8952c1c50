<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.RTNNewRecord" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- A retention record: new (?CallFromRecord=1&FDID=<folder>&PATH=<its path>: a physical record filed in the folder) or shown (?CallFromRecord=2&RCID=<ids>&FN=&FDS=&DT=): its name, record series (the disposition date follows from the base date: "ChangeRecordSeries", "CalculateDisposeDate"), hold, volume and custom fields; "ValidateCustomFields" checks and saves it (NEWFILE / RTNUPDATERECORD), "RemoveRetention"/"RemoveAllRetention" take the retention off. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Record</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function Post(arg) { __doPostBack('', arg); }
  function HideProcessWindow() { }
  function RequireFieldMsg(msg) { alert(msg); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxHiddenField ID="HdnFolderID" runat="server" />
  <dx:ASPxHiddenField ID="hdnRecordSeries" runat="server" />
  <asp:UpdatePanel ID="UPNewRecord" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <p><dx:ASPxLabel ID="lblRecordID" runat="server" Text="Record ID" /> <dx:ASPxTextBox ID="txtRecordID" runat="server" ReadOnly="true" /></p>
  <p><dx:ASPxLabel ID="lblType" runat="server" Text="Type" /> <dx:ASPxLabel ID="lblRecordTypeValue" runat="server" /></p>
  <p><dx:ASPxLabel ID="lblName" runat="server" Text="Name" /> <dx:ASPxTextBox ID="txtName" runat="server" /></p>
  <p><dx:ASPxLabel ID="lblDesc" runat="server" Text="Description" /> <dx:ASPxTextBox ID="txtDesc" runat="server" /></p>
  <p><dx:ASPxLabel ID="lblLocation" runat="server" Text="Location" /> <dx:ASPxButtonEdit ID="cmdSaveToRecord" runat="server" ReadOnly="true" /></p>
  <p><dx:ASPxLabel ID="lblRecordSeries" runat="server" Text="Record series" /> <dx:ASPxComboBox ID="cmbRecordSeries" runat="server" ClientSideEvents-SelectedIndexChanged="function(){Post('CalculateDisposeDate');}" /></p>
  <p><dx:ASPxLabel ID="lblSeriesDesc" runat="server" Text="Series description" /> <dx:ASPxMemo ID="txtSeriesDesc" runat="server" ReadOnly="true" /></p>
  <p><dx:ASPxLabel ID="lblDuration" runat="server" Text="Retention period" /> <dx:ASPxLabel ID="lblDuraionValue" runat="server" /></p>
  <p><dx:ASPxLabel ID="lblBaseDate" runat="server" Text="Base date" /> <dx:ASPxDateEdit ID="dtBaseDate" runat="server" ClientSideEvents-DateChanged="function(){Post('CalculateDisposeDate');}" onchange="Post('CalculateDisposeDate');" /> <dx:ASPxLabel ID="lblAutoBaseDateValue" runat="server" Visible="false" /></p>
  <p><dx:ASPxLabel ID="lblDispDate" runat="server" Text="Disposition date" /> <dx:ASPxTextBox ID="txtDispDate" runat="server" ReadOnly="true" /></p>
  <p><dx:ASPxLabel ID="lblCoUser" runat="server" Text="Checked out to" Visible="false" /> <dx:ASPxLabel ID="lblCOUserName" runat="server" Visible="false" /></p>
  <p><dx:ASPxLabel ID="lblVolume" runat="server" Text="Volume" /> <dx:ASPxTextBox ID="txtVolume" runat="server" /></p>
  <p><dx:ASPxLabel ID="lblDuedate" runat="server" Text="Due" Visible="false" /> <dx:ASPxLabel ID="lblDueDateValue" runat="server" Visible="false" /></p>
  <asp:UpdatePanel ID="upCustomFileds" runat="server" UpdateMode="Conditional"><ContentTemplate></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxRoundPanel ID="rndpnlCustomControl" runat="server" HeaderText="Custom fields" />
  <asp:GridView ID="GrdCustomFields" runat="server" AutoGenerateColumns="false" OnRowDataBound="GrdCustomFields_RowDataBound">
    <Columns>
      <asp:BoundField DataField="CFNAME" HeaderText="Field" />
      <asp:TemplateField HeaderText="Value"><ItemTemplate>
        <dx:ASPxComboBox ID="CmbCFDyncValue" runat="server" Visible="false" /><dx:ASPxSpinEdit ID="spnCFValue" runat="server" Visible="false" />
        <dx:ASPxDateEdit ID="DtCFValue" runat="server" Visible="false" /><dx:ASPxComboBox ID="CmbCFStaticValue" runat="server" Visible="false" />
      </ItemTemplate></asp:TemplateField>
    </Columns>
  </asp:GridView>
  <p><dx:ASPxLabel ID="ASPxLabel18" runat="server" Text="Hold" /> <dx:ASPxComboBox ID="cmbHoldType" runat="server" /></p>
  <p><dx:ASPxLabel ID="lblHoldReason" runat="server" Text="Hold reason" /> <dx:ASPxMemo ID="txtHoldReason" runat="server" /></p>
  <dx:ASPxRadioButtonList ID="rbnApplySubFileFolders" runat="server" SelectedIndex="0"><Items>
    <dx:ListEditItem Text="This folder's files" Value="0" /><dx:ListEditItem Text="With the folders below it" Value="1" />
  </Items></dx:ASPxRadioButtonList>
  <dx:ASPxButton ID="cmdRemoveAll" runat="server" Text="Remove all" AutoPostBack="false" ClientSideEvents-Click="function(){Post('RemoveAllRetention');}" />
  <dx:ASPxButton ID="cmdRemove" runat="server" Text="Remove" AutoPostBack="false" ClientSideEvents-Click="function(){Post('RemoveRetention');}" />
  <dx:ASPxButton ID="cmdSave" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(){var v=document.querySelector('[name=txtVolume]'); if (v) if (!/^\s*(\d+(\.\d*)?)?\s*$/.test(v.value)) { alert('The volume is a number.'); return; } Post('ValidateCustomFields');}" />
  <dx:ASPxButton ID="cmdClose" runat="server" Text="Close" AutoPostBack="false" ClientSideEvents-Click="function(){if (parent.HideGeneralWindow) parent.HideGeneralWindow();}" />
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
