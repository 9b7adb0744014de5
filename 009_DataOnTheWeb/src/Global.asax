<%@ Application Codebehind="Global.asax.vb" Inherits="DataOnTheWeb.Global" %>
