<%@ Application Codebehind="Global.asax.vb" Inherits="Editing.Global" %>
