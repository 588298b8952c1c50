<%@ WebHandler Language="C#" Class="e_Forms.GenerateCaptcha" %>
