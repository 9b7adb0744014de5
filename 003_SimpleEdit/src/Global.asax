<%@ Application Codebehind="Global.asax.vb" Inherits="SimpleEdit.Global" %>
