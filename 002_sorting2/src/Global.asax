<%@ Application Codebehind="Global.asax.vb" Inherits="sorting2.Global" %>
