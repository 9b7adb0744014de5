<%@ Application Codebehind="Global.asax.vb" Inherits="Sorting.Global" %>
