<%@ Application Codebehind="global.asax.vb" Inherits="UsingSessionCache.Global" %>
