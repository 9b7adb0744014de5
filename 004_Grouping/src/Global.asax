<%@ Application Codebehind="Global.asax.vb" Inherits="Grouping.Global" %>
