<%@ Application Codebehind="Global.asax.vb" Inherits="MultiReport.Global" %>
