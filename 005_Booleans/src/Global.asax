<%@ Application Codebehind="Global.asax.vb" Inherits="Booleans.Global" %>
