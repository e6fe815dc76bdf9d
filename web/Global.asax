<%@ Application Codebehind="Global.asax.cs" Inherits="Warehouse.Global" Language="C#" %>
