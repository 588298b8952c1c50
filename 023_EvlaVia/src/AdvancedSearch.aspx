<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.AdvancedSearch" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- AdvancedSearch: the controls its code-behind declares, in their plainest working markup, with the events it handles. The
     index-value conditions are edited in the profile grid's edit form (CustomEditFormTemplate): choosing a profile or an
     index keeps it in hf and makes the form again for it; the save button updates the row. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Advanced search</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function HideProcessWindow() { }
  // the search is done: the explorer around the popup lists its result (as ProfileSearch does)
  window.UpdateMain = function () { if (parent.UpdateMain) parent.UpdateMain(); };
  function SetHf(key, value) { var hf = document.getElementById('hf'), o = JSON.parse(hf.value || '{}'); o[key] = value; hf.value = JSON.stringify(o); }
  function ProfileEditor_SelectedIndexChanged(s, e) { SetHf('PROFILENAME', s.value); SetHf('PROPERTYNAME', '-99'); __doPostBack('gvprofile', 'STARTEDIT'); }
  function PropertyEditor_SelectedIndexChanged(s, e) { SetHf('PROPERTYNAME', s.value); __doPostBack('gvprofile', 'STARTEDIT'); }
  function CriteriaEditor_SelectedIndexChanged(s, e) { SetHf('CRITERIA', s.value); __doPostBack('gvprofile', 'STARTEDIT'); }
  function PropertValueChanged(s, e) { }
  function PropertyValueCombo_UserGroup_SelectedIndexChanged(s, e) { }
  function UpdateButton_Click(s, e) { __doPostBack('gvprofile', 'UPDATEEDIT'); }
  function CancelButton_Click(s, e) { __doPostBack('gvprofile', 'CANCELEDIT'); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxHiddenField ID="hdnfldname" runat="server" />
  <dx:ASPxTextBox ID="txtAdvSearch" runat="server" />
  <dx:ASPxRadioButtonList ID="rdgAdvSearch" runat="server" Value="0"><Items>
    <dx:ListEditItem Text="All words" Value="0" /><dx:ListEditItem Text="Any word" Value="1" /><dx:ListEditItem Text="Exact phrase" Value="2" />
  </Items></dx:ASPxRadioButtonList>
  <dx:ASPxCheckBox ID="chkFlName" runat="server" Text="Name" />
  <dx:ASPxCheckBox ID="chkVerNote" runat="server" Text="Version notes" />
  <dx:ASPxCheckBox ID="chkDesc" runat="server" Text="Description" />
  <dx:ASPxRadioButtonList ID="rdgVersions" runat="server" Value="0"><Items>
    <dx:ListEditItem Text="Latest version" Value="0" /><dx:ListEditItem Text="All versions" Value="1" />
  </Items></dx:ASPxRadioButtonList>
  <dx:ASPxCheckBox ID="chkContentSrch" runat="server" Text="Content" />
  <dx:ASPxCheckBox ID="chkNotes" runat="server" Text="Notes" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Look in" />
  <dx:ASPxButtonEdit ID="btnLookIn" runat="server" OnTextChanged="btnLookIn_TextChanged" />
  <dx:ASPxHiddenField ID="HDNFFID" runat="server" />
  <dx:ASPxCheckBox ID="chkcrntfolder" runat="server" Text="Current folder only" />
  <dx:ASPxCheckBox ID="chkArchive" runat="server" Text="Archived" />
  <dx:ASPxLabel ID="ASPxLabel7" runat="server" Text="Files/folders" />
  <dx:ASPxComboBox ID="cmbfilefolder" runat="server" Value="0"><Items>
    <dx:ListEditItem Text="Files and folders" Value="0" /><dx:ListEditItem Text="Files" Value="1" /><dx:ListEditItem Text="Folders" Value="2" />
  </Items></dx:ASPxComboBox>
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Checked out by" />
  <dx:ASPxComboBox ID="cmbCheckout" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel3" runat="server" Text="Owner" />
  <dx:ASPxComboBox ID="cmbOwner" runat="server" />
  <dx:ASPxCheckBox ID="chkDate" runat="server" Text="Date" />
  <dx:ASPxComboBox ID="cmbDateMode" runat="server"><Items>
    <dx:ListEditItem Text="Created" Value="Created" /><dx:ListEditItem Text="Modified" Value="Modified" /><dx:ListEditItem Text="Accessed" Value="Accessed" />
  </Items></dx:ASPxComboBox>
  <dx:ASPxRadioButton ID="chkFrom" runat="server" Text="From" />
  <dx:ASPxDateEdit ID="dtFrom" runat="server" />
  <dx:ASPxLabel ID="lblThrough" runat="server" Text="through" />
  <dx:ASPxDateEdit ID="dtThrough" runat="server" />
  <dx:ASPxRadioButton ID="chkInthelast" runat="server" Text="In the last" />
  <dx:ASPxSpinEdit ID="spnDate" runat="server" />
  <dx:ASPxLabel ID="lbldays" runat="server" Text="days" />
  <dx:ASPxCheckBox ID="chkSize" runat="server" Text="Size" />
  <dx:ASPxComboBox ID="cmbsize" runat="server"><Items>
    <dx:ListEditItem Text="At least" Value="At least" /><dx:ListEditItem Text="At most" Value="At most" />
  </Items></dx:ASPxComboBox>
  <dx:ASPxSpinEdit ID="spnSize" runat="server" />
  <dx:ASPxLabel ID="lblSize" runat="server" Text="KB" />
  <dx:ASPxCheckBox ID="chkFlag" runat="server" Text="Flag" />
  <dx:ASPxLabel ID="lblFlag" runat="server" Text="Flag" />
  <dx:ASPxComboBox ID="cmbFlag" runat="server" />
  <asp:UpdatePanel ID="UPProfile" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxCheckBox ID="chkProfileSearch" runat="server" Text="Index values" AutoPostBack="true" OnCheckedChanged="chkProfileSearch_CheckedChanged" />
    <dx:ASPxRadioButtonList ID="rdgProfileProp" runat="server" Value="0"><Items>
      <dx:ListEditItem Text="All conditions" Value="0" /><dx:ListEditItem Text="Any condition" Value="1" />
    </Items></dx:ASPxRadioButtonList>
    <dx:ASPxButton ID="btnProfCond" runat="server" Text="Add condition" OnClick="btnProfCond_Click" />
    <dx:ASPxHiddenField ID="hf" runat="server" />
    <dx:ASPxGridView ID="gvprofile" runat="server" KeyFieldName="ID" OnRowUpdating="gvprofile_RowUpdating" OnRowDeleting="gvprofile_RowDeleting" OnRowDeleted="gvprofile_RowDeleted">
      <Columns>
        <dx:GridViewDataTextColumn FieldName="CONDITION" Caption="Condition" />
        <dx:GridViewDataTextColumn FieldName="PROFILENAME" Caption="Profile" />
        <dx:GridViewDataTextColumn FieldName="PROPERTYNAME" Caption="Index" />
        <dx:GridViewDataTextColumn FieldName="CRITERIA" Caption="Criteria" />
        <dx:GridViewDataTextColumn FieldName="PROPERTYVALUE" Caption="Value" />
      </Columns>
    </dx:ASPxGridView>
    <dx:ASPxLabel ID="lblProfsrch" runat="server" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnSaveSearch" runat="server" Text="Save search" Visible="false" OnClick="btnSaveSearch_Click" />
  <asp:HiddenField ID="HdnFld" runat="server" />
  <dx:ASPxButton ID="btnSearch" runat="server" Text="Search" OnClick="btnSearch_Click" />
  <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false" ClientSideEvents-Click="function(){if (parent.HideGeneralWindow) parent.HideGeneralWindow();}" />
  <dx:ASPxPopupControl ID="WinDocBrowser" runat="server"><dx:PopupControlContentControl ID="PopupControlContentControl5" runat="server" /></dx:ASPxPopupControl>
</form>
</body>
</html>
