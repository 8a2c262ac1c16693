<%@ WebService Language="VB" CodeBehind="Service1.asmx.vb" Class="DataWebService.Service1" %>
