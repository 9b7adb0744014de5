<%@ Application Codebehind="Global.asax.vb" Inherits="UsingMemoryResident.Global" %>
