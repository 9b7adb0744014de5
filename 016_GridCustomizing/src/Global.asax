<%@ Application Codebehind="Global.asax.vb" Inherits="GridCustomizing.Global" %>
