<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.SignRequest.SignReq_AdrsBook" %>
<%@ Register Assembly="DevExpress.Web.Stub" Namespace="DevExpress.Web" TagPrefix="dx" %>
<%-- The signature requests' address book (SignReq_AdrsBook.aspx): the signed-in user's saved e-mail addresses in gdEmailList; the post-back "DEL_EMAIL<id>" deletes one. --%>
<!DOCTYPE html>
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server"><title>Address book</title><link rel="stylesheet" href="../css/site.css" /></head>
<body>
<form id="form1" runat="server">
  <dx:ASPxGridView ID="gdEmailList" runat="server" OnCustomCallback="gdEmailList_CustomCallback" OnDataBinding="gdEmailList_DataBinding" />
  <dx:ASPxButton ID="btnCancel" runat="server" />
  <dx:ASPxButton ID="btnOK" runat="server" />
</form>
</body>
</html>
