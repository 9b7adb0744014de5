<%@ Application Codebehind="Global.asax.vb" Inherits="ValueList.Global" %>
