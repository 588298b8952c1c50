<%@ Control Language="C#" AutoEventWireup="true" Inherits="EvlaVia.ModalUpdateProgress" %>
<%-- ModalUpdateProgress: the control its code-behind declares (a script manager proxy of the page's script manager). --%>
<asp:ScriptManagerProxy ID="ScriptManagerProxy1" runat="server" />
