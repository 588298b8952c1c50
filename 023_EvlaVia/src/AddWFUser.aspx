<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.AddWFUser" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The user and group picker of the workflow pages (AddWFUser.aspx?OPENFOR=<list>&SHOWUSER=&ONLYUSERS=&ITEMLIST=),
     opened in the page's _WinDocBrowser window: OK hands the checked users to the page's AddUsers(ids, names, list),
     which posts them back as its code-behind reads them ("AddUser::..."). --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Users</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function AddSelected() {
    var ids = [], names = [], openFor = /[?&]OPENFOR=([^&]*)/.exec(location.search)[1];
    document.querySelectorAll('#grdWFUser tr[data-key]').forEach(function (r) {
      var c = r.querySelector('input[type=checkbox]');
      if (c && c.checked) { ids.push(r.getAttribute('data-key')); names.push(r.querySelector('[data-field=ATTACHMENTNAME]').textContent); }
    });
    if (ids.length == 0) { alert('Select a user.'); return; }
    parent._WinDocBrowser.Hide();
    parent.AddUsers(ids, names, openFor);
  }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UpdMain" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxGridView ID="grdWFUser" runat="server" KeyFieldName="ATTACHMENTID" OnHtmlRowPrepared="grdWFUser_HtmlRowPrepared" OnDataBound="grdWFUser_DataBound">
      <Columns>
        <dx:GridViewDataTextColumn FieldName="Icon" Caption=" "><DataItemTemplate><dx:ASPxCheckBox ID="chkBox" runat="server" /></DataItemTemplate></dx:GridViewDataTextColumn>
        <dx:GridViewDataTextColumn FieldName="ATTACHMENTNAME" Caption="Name" />
      </Columns>
    </dx:ASPxGridView>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxHiddenField ID="hdnOpenFor" runat="server" />
  <dx:ASPxButton ID="btnOk" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ AddSelected(); }" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(s,e){ parent._WinDocBrowser.Hide(); }" />
</form>
</body>
</html>
