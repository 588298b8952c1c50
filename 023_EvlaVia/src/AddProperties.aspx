<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.AddProperties" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%@ Register Src="~/Controls/UCAttachment.ascx" TagName="UCAttachment" TagPrefix="uc" %>
<%-- AddProperties (ID=-1: a new index; else the index's PROPERTYID): the controls its code-behind declares, in their
     plainest working markup. Its kinds: user input (a data type, a mask, unique values), a list of static values, or a
     dynamic value; choosing User input or Static values posts PROPVALTOUI or PROPVALTOST, which enables its part. Save
     posts "SAVEPROP"; the list's buttons post BTNADDSTATIC_CLICK, BTNSTATICEDIT_CLICK, BTNSTATICDEL_CLICK, the
     user-input list BTNDELETEINDEX_CLICK, BTNDELETEALLINDEX_CLICK; "Add from file" opens PropFromFile, whose OK posts
     ADDFROMCSV♠<column>♠<import the first row too>. Once saved, the page that opened it is told (IndexSaved(name): the
     profile page adds it to its list; else a "REFRESH" post-back). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Index</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
function HideProcessWindow() { }
function disp_Error_msg(text) { alert(text); }
function Win_Close_Refresh() {
  // (a new index's save registers it before the page's fields are there)
  if (document.readyState == 'loading') { document.addEventListener('DOMContentLoaded', Win_Close_Refresh); return; }
  var page = window.opener || (window.parent != window ? window.parent : null);
  if (page && page.IndexSaved) page.IndexSaved(document.getElementById('txtIndexName').value);
  else if (page && page.__doPostBack) page.__doPostBack('', 'REFRESH');
  if (window.opener) window.close();
}
function Post(command) { __doPostBack('', command); }
// the mask chosen in AddMask.aspx: its id goes with the index's hidden values (MASKID), its name is shown
function MaskChosen(id, name, pattern) {
  var f = document.querySelector('[name=hfPropID]'), v = JSON.parse(f.value || '{}');
  v.MASKID = id; f.value = JSON.stringify(v);
  document.getElementById('txtMask').value = name;
}
// a user input's data type shows its blocks (Numeric: the format; Text: the values and the mask), a format the boxes it
// is built from (Currency: digits, decimals and symbol; Fixed Digits: digits and decimals; Percent: decimals), as the
// code-behind shows them for a saved index
function ShowBlocks(ids, on) { ids.forEach(function (id) { document.getElementById(id).style.display = on ? 'block' : 'none'; }); }
function DataTypeChanged(type) { ShowBlocks(['divUserNum'], type == 'Numeric'); ShowBlocks(['divUserText', 'divTextMask'], type == 'Text'); }
function NumericMaskChanged(mask) {
  ShowBlocks(['divlblfixed_digit', 'divspnfixed_digits'], mask == 'Currency' || mask == 'Fixed Digits');
  ShowBlocks(['divlblDecimals', 'divspndecimals'], mask != 'None');
  ShowBlocks(['divlblCrncySymb', 'divtxtCrncySymb'], mask == 'Currency');
  document.getElementById('lblfixed_digit').textContent = mask == 'Currency' ? 'Max. Digits:' : 'Fixed Digits:';
}
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxHiddenField ID="hfPropID" runat="server" />
  <asp:UpdatePanel ID="UPProperties" runat="server" UpdateMode="Conditional" OnUnload="UP_Unload"><ContentTemplate>
    <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Name" /> <dx:ASPxTextBox ID="txtIndexName" runat="server" /><br />
    <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Description" /> <dx:ASPxTextBox ID="txtIndexDesc" runat="server" /><br />
    <dx:ASPxCheckBox ID="chkDocRelation" runat="server" Text="Relate documents of the same value" /><dx:ASPxImage ID="ASPxImage1" runat="server" />
    <dx:ASPxLabel ID="ASPxLabel3" runat="server" /><br />
    <dx:ASPxCheckBox ID="chkInheritIndex" runat="server" Text="Inherited" /><dx:ASPxImage ID="ASPxImage2" runat="server" /><br />
    <fieldset><legend><dx:ASPxRadioButton ID="rdgUserInput" runat="server" GroupName="rdgKind" Text="User input" ClientSideEvents-CheckedChanged="function(s){ if (s.GetChecked()) Post('PROPVALTOUI'); }" /></legend>
      <dx:ASPxLabel ID="lblDatatype" runat="server" Text="Data type" /> <dx:ASPxComboBox ID="cmbDataType" runat="server" ClientSideEvents-SelectedIndexChanged="function(){DataTypeChanged(document.getElementById('cmbDataType').value);}" />
      <dx:ASPxCheckBox ID="chkUnqVal" runat="server" Text="Unique values" />
      <div id="divUserText" runat="server">
        <dx:ASPxListBox ID="lstUIProps" runat="server" />
        <dx:ASPxButton ID="btnDeleteIndex" runat="server" Text="Delete" AutoPostBack="false" ClientSideEvents-Click="function(){Post('BTNDELETEINDEX_CLICK');}" />
        <dx:ASPxButton ID="btnDeleteAllIndex" runat="server" Text="Delete all" AutoPostBack="false" ClientSideEvents-Click="function(){Post('BTNDELETEALLINDEX_CLICK');}" />
      </div>
      <div id="divUserNum" runat="server">
        <dx:ASPxLabel ID="ASPxLabel4" runat="server" Text="Format" />
        <dx:ASPxComboBox ID="cmbNumericMask" runat="server" SelectedIndex="0" ClientSideEvents-SelectedIndexChanged="function(){NumericMaskChanged(document.getElementById('cmbNumericMask').value);}"><Items><dx:ListEditItem Text="None" Value="None" /><dx:ListEditItem Text="Currency" Value="Currency" /><dx:ListEditItem Text="Fixed Digits" Value="Fixed Digits" /><dx:ListEditItem Text="Percent" Value="Percent" /></Items></dx:ASPxComboBox>
        <div id="divlblfixed_digit" runat="server"><dx:ASPxLabel ID="lblfixed_digit" runat="server" Text="Digits" /></div>
        <div id="divspnfixed_digits" runat="server"><dx:ASPxSpinEdit ID="spnfixed_digits" runat="server" Number="1" /></div>
        <div id="divlblDecimals" runat="server"><dx:ASPxLabel ID="lblDecimals" runat="server" Text="Decimals" /></div>
        <div id="divspndecimals" runat="server"><dx:ASPxSpinEdit ID="spndecimals" runat="server" Number="0" /></div>
        <div id="divlblCrncySymb" runat="server"><dx:ASPxLabel ID="lblCrncySymb" runat="server" Text="Currency symbol" /></div>
        <div id="divtxtCrncySymb" runat="server"><dx:ASPxTextBox ID="txtCrncySymb" runat="server" /></div>
      </div>
      <div id="divTextMask" runat="server">
        <dx:ASPxLabel ID="lblmask" runat="server" Text="Mask" /> <dx:ASPxTextBox ID="txtMask" runat="server" />
        <dx:ASPxButton ID="btnSetMask" runat="server" Text="Set mask" AutoPostBack="false" ClientSideEvents-Click="function(){window.open('AddMask.aspx?ID=' + (JSON.parse(document.querySelector('[name=hfPropID]').value || '{}').MASKID || '-1'), 'AddMask');}" />
        <dx:ASPxButton ID="btnDelMask" runat="server" Text="Remove mask" AutoPostBack="false" />
      </div>
    </fieldset>
    <fieldset><legend><dx:ASPxRadioButton ID="rdgStatic" runat="server" GroupName="rdgKind" Text="Static values" ClientSideEvents-CheckedChanged="function(s){ if (s.GetChecked()) Post('PROPVALTOST'); }" /></legend>
      <dx:ASPxLabel ID="lblstatic1" runat="server" Text="Value" /> <dx:ASPxTextBox ID="txtStatic" runat="server" />
      <dx:ASPxButton ID="btnaddstatic" runat="server" Text="Add" AutoPostBack="false" ClientSideEvents-Click="function(){Post('BTNADDSTATIC_CLICK');}" />
      <dx:ASPxButton ID="btnaddfromfile" runat="server" Text="Add from file" AutoPostBack="false" ClientSideEvents-Click="function(){_GeneralWindowNoRefresh.SetContentUrl('PropFromFile.aspx'); _GeneralWindowNoRefresh.Show();}" />
      <dx:ASPxListBox ID="lstStaticProps" runat="server" />
      <dx:ASPxButton ID="btnstaticEdit" runat="server" Text="Edit" AutoPostBack="false" ClientSideEvents-Click="function(){Post('BTNSTATICEDIT_CLICK');}" />
      <dx:ASPxButton ID="btnstaticDel" runat="server" Text="Delete" AutoPostBack="false" ClientSideEvents-Click="function(){Post('BTNSTATICDEL_CLICK');}" />
    </fieldset>
    <fieldset><legend><dx:ASPxRadioButton ID="rdgDynamic" runat="server" GroupName="rdgKind" Text="Dynamic value" /></legend>
      <dx:ASPxLabel ID="lblDyna" runat="server" Text="Data type" /> <dx:ASPxComboBox ID="cmbDataType_dyn" runat="server" />
      <dx:ASPxCheckBox ID="chkDyn_locked" runat="server" Text="Locked" />
      <div id="Textdiv" runat="server"><dx:ASPxLabel ID="ASPxLabel8" runat="server" Text="Tag" /> <dx:ASPxComboBox ID="cmbText_Dyn" runat="server" />
        <dx:ASPxButton ID="btnAddText" runat="server" Text="Add" AutoPostBack="false" ClientSideEvents-Click="function(){var m=document.getElementById('memDyntxt'); m.value += document.getElementById('cmbText_Dyn').value;}" />
        <dx:ASPxMemo ID="memDyntxt" runat="server" /></div>
      <div id="Numdiv" runat="server"><dx:ASPxLabel ID="ASPxLabel10" runat="server" Text="Counter" /> <dx:ASPxSpinEdit ID="spnfrom" runat="server" Number="1" />
        <dx:ASPxComboBox ID="cmbnum" runat="server"><Items><dx:ListEditItem Text="Increment by" Value="0" /><dx:ListEditItem Text="Decrement by" Value="1" /></Items></dx:ASPxComboBox>
        <dx:ASPxSpinEdit ID="spnto" runat="server" Number="1" /></div>
      <div id="Dtdiv" runat="server"><dx:ASPxLabel ID="ASPxLabel11" runat="server" Text="Date" />
        <dx:ASPxComboBox ID="cmbdt" runat="server"><Items><dx:ListEditItem Text="Current date" Value="0" /><dx:ListEditItem Text="Days after" Value="1" /><dx:ListEditItem Text="Days before" Value="2" /></Items></dx:ASPxComboBox>
        <dx:ASPxSpinEdit ID="spndays" runat="server" Number="0" /><dx:ASPxLabel ID="ASPxLabel12" runat="server" Text="days" /></div>
      <div id="UserGroupdiv" runat="server"><dx:ASPxCheckBox ID="allusers" runat="server" Text="All users" /> <dx:ASPxCheckBox ID="allgroups" runat="server" Text="All groups" /> <dx:ASPxCheckBox ID="customlist" runat="server" Text="Custom list" /></div>
      <div id="divAttachInitiators" runat="server">
        <asp:UpdatePanel ID="upInitiators" runat="server" UpdateMode="Conditional"><ContentTemplate><uc:UCAttachment ID="AttachInitiators" runat="server" /></ContentTemplate></asp:UpdatePanel>
      </div>
    </fieldset>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnSave" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(){Post('SAVEPROP');}" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){window.close();}" />
  <dx:ASPxPopupControl ID="UploadProgress" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl1" runat="server">
    <dx:ASPxProgressBar ID="pbProgressing" runat="server" /><dx:ASPxButton ID="ASPxButton1" runat="server" Text="Cancel" AutoPostBack="false" />
  </dx:PopupControlContentControl></dx:ASPxPopupControl>
  <dx:ASPxPanel ID="pnlProgressingInfo" runat="server"><dx:PanelContent ID="PanelContent4" runat="server" /></dx:ASPxPanel>
  <dx:ASPxPopupControl ID="GeneralWindowNoRefresh" runat="server" ClientInstanceName="_GeneralWindowNoRefresh"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
