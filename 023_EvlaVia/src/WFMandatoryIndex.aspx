<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFMandatoryIndex" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The indexes a transition requires (WFMandatoryIndex.aspx?SELVAL=<profile>♠<property ids>): a profile and the
     ticked properties of it; a profile chosen lists its indexes (post-back FILLINDEX##<profile>); OK hands
     "<profile>♠<ids>" back to WFNewTransition (SetMandatoryIndex), Cancel closes. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Mandatory indexes</title><link rel="stylesheet" href="css/site.css" /><script type="text/javascript">
  function HideProcessWindow() { }
  function SelectIndexes() {
    var ids = Array.prototype.map.call(document.querySelectorAll('#chkIndex input:checked'), function (i) { return i.value; });
    window.parent.SetMandatoryIndex(ddlProfile.GetValue() + '\u2660' + ids.join(','));
  }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <dx:ASPxLabel ID="ASPxLabel1" runat="server" Text="Profile" /> <dx:ASPxComboBox ID="ddlProfile" runat="server" ClientSideEvents-SelectedIndexChanged="function(s,e){ __doPostBack('', 'FILLINDEX##' + s.value); }" />
  <dx:ASPxLabel ID="ASPxLabel2" runat="server" Text="Indexes" />
  <asp:UpdatePanel ID="UpdateTab" runat="server" UpdateMode="Conditional"><ContentTemplate><dx:ASPxCheckBoxList ID="chkIndex" runat="server" /></ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnSave" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ SelectIndexes(); }" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ window.parent._GeneralWindowNoRefresh.Hide(); }" />
</form>
</body>
</html>
