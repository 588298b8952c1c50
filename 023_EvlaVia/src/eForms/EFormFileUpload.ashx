<%@ WebHandler Language="C#" Class="EvlaVia.eForms.EFormFileUpload" %>
