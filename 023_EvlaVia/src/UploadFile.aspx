<%@ Page Language="C#" AutoEventWireup="true" Inherits="EvlaVia.UploadFile" %>
<%-- The upload of one posted file into the folder ?FolderID= (UploadFile.Page_Load); the page answers with the new
     file's ID. The head (not shown) is where the site's theme puts its style sheets. --%><head runat="server" visible="false"></head><% if (Request.Files.Count == 0) { %><%-- opened from the explorer's Import > Upload: the file to post here --%>
<form method="post" enctype="multipart/form-data" style="font-family:sans-serif;margin:12px"><label>File <input type="file" name="file" /></label> <input type="hidden" name="fromMenu" value="1" /> <input type="submit" value="Upload" /></form><% } else if (Request.Form["fromMenu"] == "1") { %><%-- posted from that form: the explorer lists the folder again --%>
<script>if (parent.RefreshGrid) parent.RefreshGrid();</script><% } %>
