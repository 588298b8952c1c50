<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFDelegateTask" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- Delegates the current step of a workflow instance (WFDelegateTask.aspx?WFINSID=<instance>) to another user or
     group: the post-back "COMMIT" hands the step's process to the user chosen in drpUser (WFUserActions.DelegateTaskTo). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Delegate</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function btnDelegate_Click(s, e) { __doPostBack('', 'COMMIT'); }
  function HideProcessWindow() { if (window.parent && window.parent !== window && window.parent.HideProcessWindow) window.parent.HideProcessWindow(); else window.addEventListener('DOMContentLoaded', function () { document.getElementById('lblDone').style.display = 'inline'; }); }
  function RefreshWFList() { if (window.parent && window.parent !== window && window.parent.RefreshWFList) window.parent.RefreshWFList(); }
  function btnClose_Click(s, e) { if (window.parent && window.parent !== window && window.parent.HideProcessWindow) { window.parent.HideProcessWindow(); if (window.parent._GeneralWindowNoRefresh) window.parent._GeneralWindowNoRefresh.Hide(); } else window.close(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPDelegate" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxLabel ID="lblRefDocs" runat="server" Text="Delegate to" />
    <dx:ASPxComboBox ID="drpUser" runat="server" ShowImageInEditBox="true" />
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnDelegate" runat="server" Text="Delegate" AutoPostBack="false"><ClientSideEvents Click="btnDelegate_Click" /></dx:ASPxButton>
  <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false"><ClientSideEvents Click="btnClose_Click" /></dx:ASPxButton>
  <span id="lblDone" style="display:none">Delegated.</span>
</form>
</body>
</html>
