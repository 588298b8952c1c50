<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.AddWFUser" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The workflow user picker (AddWFUser.aspx?OPENFOR=<list>&SHOWUSER=true|false&ITEMLIST=<ids>[&ONLYUSERS=][&TRIGGEREDBYUSER=]
     [&ONLYINITIATOR=]): users, groups and the workflow roles, those in ITEMLIST ticked; OK hands the ticked ones to the
     page that opened it as the post-back "AddUser::<ids>::<names>::<mails>::<OPENFOR>". --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Select users</title><link rel="stylesheet" href="css/site.css" />
<script type="text/javascript">
  function btnOk_Click(s, e) {
    var ids = [], names = [], mails = [], rows = document.querySelectorAll('span.wfuser');
    for (var i = 0; i < rows.length; i++) {
      var chk = rows[i].querySelector('input[type=checkbox]');
      if (chk && chk.checked) { ids.push(rows[i].getAttribute('data-id')); names.push(rows[i].getAttribute('data-name')); mails.push(''); }
    }
    var f = document.getElementById('hdnOpenFor'), openFor = f && f.value ? JSON.parse(f.value).OPENFOR : '';
    var target = window.parent && window.parent !== window ? window.parent : window.opener;
    if (target && target.__doPostBack) target.__doPostBack('', 'AddUser::' + ids.join(',') + '::' + names.join(',') + '::' + mails.join(',') + '::' + openFor);
    btnCancel_Click();
  }
  function btnCancel_Click(s, e) { if (window.parent && window.parent !== window && window.parent.HideProcessWindow) window.parent.HideProcessWindow(); else if (window.opener) window.close(); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UpdMain" runat="server" UpdateMode="Conditional"><ContentTemplate>
    <dx:ASPxGridView ID="grdWFUser" runat="server" KeyFieldName="ATTACHMENTID" AutoGenerateColumns="false" OnHtmlRowPrepared="grdWFUser_HtmlRowPrepared" OnDataBound="grdWFUser_DataBound">
      <Columns>
        <dx:GridViewDataTextColumn FieldName="Icon" Caption=" ">
          <DataItemTemplate><span class="wfuser" data-id='<%# Eval("ATTACHMENTID") %>' data-name='<%# Eval("ATTACHMENTNAME") %>'><dx:ASPxCheckBox ID="chkBox" runat="server" Checked='<%# Convert.ToBoolean(Eval("FLG")) %>' /><img src='<%# Eval("PATH").ToString().Replace("\\", "/") %>' alt="" /></span></DataItemTemplate>
        </dx:GridViewDataTextColumn>
        <dx:GridViewDataTextColumn FieldName="ATTACHMENTNAME" Caption="Users / groups" />
      </Columns>
    </dx:ASPxGridView>
  </ContentTemplate></asp:UpdatePanel>
  <dx:ASPxHiddenField ID="hdnOpenFor" runat="server" />
  <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false"><ClientSideEvents Click="btnCancel_Click" /></dx:ASPxButton>
  <dx:ASPxButton ID="btnOk" runat="server" Text="OK" AutoPostBack="false"><ClientSideEvents Click="btnOk_Click" /></dx:ASPxButton>
</form>
</body>
</html>
