<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.WFAllComents" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- All comments of a workflow instance (WFAllComents.aspx?WFINSID=<instance>): the one it was started with and
     those given with each action (WF_GETWORKINSTANCEALLCOMMENTS). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Comments</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function btnClose_Click(s, e) { if (window.parent && window.parent !== window && window.parent.HideProcessWindow) { window.parent.HideProcessWindow(); if (window.parent._GeneralWindowNoRefresh) window.parent._GeneralWindowNoRefresh.Hide(); } else window.close(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPComments" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxGridView ID="gvComments" runat="server" AutoGenerateColumns="false" OnHtmlRowPrepared="gvComments_HtmlRowPrepared" OnHtmlDataCellPrepared="gvComments_HtmlDataCellPrepared">
      <Columns>
        <dx:GridViewDataTextColumn FieldName="USERNAME" Caption="By" />
        <dx:GridViewDataDateColumn FieldName="ACTIONDATE" Caption="Date" />
        <dx:GridViewDataTextColumn FieldName="STEPNAME" Caption="Step" />
        <dx:GridViewDataTextColumn FieldName="TRANSITIONNAME" Caption="Action" />
        <dx:GridViewDataTextColumn FieldName="COMMENTS" Caption="Comment" />
      </Columns>
    </dx:ASPxGridView>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxButton ID="btnClose" runat="server" Text="Close" AutoPostBack="false"><ClientSideEvents Click="btnClose_Click" /></dx:ASPxButton>
</form>
</body>
</html>
