<%@ Application Codebehind="Global.asax.vb" Inherits="CustomPaging.Global" %>
