<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.ChangeOwner" EnableEventValidation="false" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- ChangeOwner (the property form's "change owner"): the controls its code-behind declares, in their plainest working
     markup; the owner picked is saved by the post-back "SaveData##<user name>##<user id>". --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Change owner</title><link rel="stylesheet" href="css/site.css" /><script type="text/javascript">function HideProcessWindow() { }
  function SaveOwner() { var rows = [].filter.call(document.querySelectorAll('#gvOwner tr[data-key]'), function (r) { return r.querySelector('input:checked'); }), r = rows.filter(function (r) { return r.getAttribute('data-key') != document.getElementById('hndUserId').value; })[0] || rows[0]; if (r) __doPostBack('', 'SaveData##' + r.querySelector('[data-field=USERNAME]').textContent + '##' + r.getAttribute('data-key')); }
</script></head>
<body>
<form id="form1" runat="server">
  <asp:ScriptManager ID="ScriptManager1" runat="server" />
  <asp:UpdatePanel ID="UPMain" runat="server"><ContentTemplate>
    <dx:ASPxRoundPanel ID="pnlMain" runat="server" HeaderText="Change owner">
        <dx:ASPxLabel ID="lblOwner" runat="server" Text="Owner:" /> <dx:ASPxLabel ID="lblUser" runat="server" />
        <dx:ASPxLabel ID="lblSelectOwner" runat="server" Text="Select the new owner:" />
        <dx:ASPxGridView ID="gvOwner" runat="server" KeyFieldName="USERID" OnHtmlRowCreated="gvOwner_HtmlRowCreated">
          <Columns>
            <dx:GridViewDataTextColumn FieldName="DEFAULTOWNER" Caption=" "><DataItemTemplate>
              <dx:ASPxRadioButton ID="rbDefault" runat="server" GroupName="Owner" Checked='<%# Eval("DEFAULTOWNER") %>' />
            </DataItemTemplate></dx:GridViewDataTextColumn>
            <dx:GridViewDataTextColumn FieldName="USERNAME" Caption="User" />
          </Columns>
        </dx:ASPxGridView>
        <dx:ASPxCheckBox ID="chkSubFolder" runat="server" Text="Apply to subfolders and files" />
        <asp:HiddenField ID="hndUserId" runat="server" />
        <dx:ASPxButton ID="btnOk" runat="server" Text="OK" AutoPostBack="false" ClientSideEvents-Click="function(){SaveOwner();}" />
        <dx:ASPxButton ID="btnCancel" runat="server" Text="Cancel" AutoPostBack="false" ClientSideEvents-Click="function(){if (parent.HideGeneralWindow) parent.HideGeneralWindow();}" />
    </dx:ASPxRoundPanel>
  </ContentTemplate></asp:UpdatePanel>
</form>
</body>
</html>
