<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.secimage" EnableEventValidation="false" %>
<%-- secimage: a section's colour swatch (clr=<ARGB>) or a file type's icon (clr=FL, EXT, CHKMODE, DOCTYPE, LINK). --%>
<html><head runat="server"><title></title></head><body><form id="form1" runat="server"></form></body></html>
