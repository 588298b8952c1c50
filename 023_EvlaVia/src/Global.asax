<%@ Application Language="C#" Inherits="EvlaVia.Global" %>
