<%@ Application Codebehind="Global.asax.cs" Inherits="Merging.Global" %>
