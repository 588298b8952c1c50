<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.UploadFile" %>
<%-- The upload of one posted file into the folder ?FolderID= (UploadFile.Page_Load); the page answers with the new
     file's ID. The head (not shown) is where the site's theme puts its style sheets. --%><head runat="server" visible="false"></head>
