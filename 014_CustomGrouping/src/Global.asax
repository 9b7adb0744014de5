<%@ Application Codebehind="CustomGrouping/global.asax.vb" Inherits="CustomGrouping.Global" %>
