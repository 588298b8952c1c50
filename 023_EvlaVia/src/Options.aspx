<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.SearchOptions" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Options (the search options): where the search box looks (name, description, notes, index values, version notes,
     contents), how words match, where it looks in, and the columns of the results, in the controls its code-behind
     declares (plainest working markup). Save posts "SaveOpt" (the user's SAVESEARCH row and result columns), Up and
     Down "MoveUp" / "MoveDown" (the column chosen). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Search options</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
function HideProcessWindow() { }
function ShowProcessWindow() { }
function OnCloseClick() { if (window.opener) window.close(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <fieldset><legend>Search in</legend>
    <dx:ASPxCheckBox ID="chkName" runat="server" Text="Name" /> <dx:ASPxCheckBox ID="chkDesc" runat="server" Text="Description" />
    <dx:ASPxCheckBox ID="chkNotes" runat="server" Text="Notes" /> <dx:ASPxCheckBox ID="chkIndxVal" runat="server" Text="Index values" />
    <dx:ASPxCheckBox ID="chkVersionNote" runat="server" Text="Version notes" /> <dx:ASPxCheckBox ID="chkContent" runat="server" Text="Contents" />
    <dx:ASPxCheckBox ID="chkArchive" runat="server" Text="Archived documents" />
  </fieldset>
  <dx:ASPxLabel ID="lblmatch" runat="server" Text="Match" />
  <dx:ASPxRadioButtonList ID="rdgMatch" runat="server"><Items><dx:ListEditItem Text="All words" Value="0" /><dx:ListEditItem Text="Any word" Value="1" /><dx:ListEditItem Text="Exact phrase" Value="2" /></Items></dx:ASPxRadioButtonList><br />
  <dx:ASPxLabel ID="lblLookin" runat="server" Text="Look in" />
  <dx:ASPxRadioButtonList ID="rdgLookIn" runat="server"><Items><dx:ListEditItem Text="Everywhere" Value="0" /><dx:ListEditItem Text="The focused folder" Value="1" /><dx:ListEditItem Text="The current folder and below" Value="2" /></Items></dx:ASPxRadioButtonList><br />
  <dx:ASPxLabel ID="lblSrchIn" runat="server" Text="Find" />
  <dx:ASPxComboBox ID="cmbFileFolder" runat="server"><Items><dx:ListEditItem Text="Files and folders" Value="0" /><dx:ListEditItem Text="Files" Value="1" /><dx:ListEditItem Text="Folders" Value="2" /></Items></dx:ASPxComboBox><br />
  <dx:ASPxLabel ID="lblColumns" runat="server" Text="Columns of the results" />
  <asp:UpdatePanel ID="UPColumn" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxGridView ID="gdDefCol" runat="server" KeyFieldName="PROPERTYID" AutoGenerateColumns="false" OnRowUpdating="gdDefCol_RowUpdating" OnHtmlRowCreated="gdDefCol_HtmlRowCreated">
      <Columns>
        <dx:GridViewDataColumn FieldName="ASSIGNED" Caption=" "><DataItemTemplate>
          <dx:ASPxCheckBox ID="chkAssg" runat="server" Checked='<%# Eval("ASSIGNED") is bool && (bool)Eval("ASSIGNED") %>' />
        </DataItemTemplate></dx:GridViewDataColumn>
        <dx:GridViewDataTextColumn FieldName="FILE ATTRIBUTES" Caption="Column" />
      </Columns>
    </dx:ASPxGridView>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnUp" runat="server" Text="Up" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('', 'MoveUp');}" />
  <dx:ASPxButton ID="btnDown" runat="server" Text="Down" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('', 'MoveDown');}" />
  <dx:ASPxButton ID="btnSave" runat="server" Text="Save" AutoPostBack="false" ClientSideEvents-Click="function(){__doPostBack('', 'SaveOpt');}" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){ if (parent != window && parent.HideGeneralWindow) parent.HideGeneralWindow(); else window.close(); }" />
</form>
</body>
</html>
