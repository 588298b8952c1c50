<%@ WebHandler Language="C#" Class="EvlaVia.FileUpload" %>
