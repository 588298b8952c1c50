<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.frmIndexApplyWarning" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- frmIndexApplyWarning: the warning shown before index values are applied over the ones documents hold, in the
     controls its code-behind declares (plainest working markup); Overwrite goes on only when the box is ticked and
     hands the answer to the page that opened it (its IndexApplyAnswer, if it has one). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Apply indexes</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
function Answer(overwrite) {
  var page = window.opener || window.parent;
  if (page && page !== window && page.IndexApplyAnswer) page.IndexApplyAnswer(overwrite);
  if (window.opener) window.close();
}
</script></head>
<body>
<form id="form1" runat="server">
  <dx:ASPxImage ID="imgwarning" runat="server" ImageUrl="~/images/blank.png" />
  <dx:ASPxLabel ID="lblwarning" runat="server" Text="The index values chosen will replace those the documents hold." /><br />
  <dx:ASPxLabel ID="lbldataloss" runat="server" Text="The values replaced cannot be restored." /><br />
  <dx:ASPxCheckBox ID="chkProceed" runat="server" Text="I understand, go on" />
  <dx:ASPxButton ID="btnOverwrite" runat="server" Text="Overwrite" AutoPostBack="false" ClientSideEvents-Click="function(){if (document.getElementById('chkProceed_I').checked) Answer(true);}" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){Answer(false);}" />
</form>
</body>
</html>
