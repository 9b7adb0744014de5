<%@ Application Codebehind="Global.asax.vb" Inherits="SingleReport.Global" %>
