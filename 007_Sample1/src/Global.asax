<%@ Application Codebehind="Global.asax.vb" Inherits="Sample1.Global" %>
