<%@ Application Codebehind="Global.asax.vb" Inherits="DataWebService.Global" %>
