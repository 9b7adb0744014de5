<%@ Application Codebehind="Global.asax.vb" Inherits="PayPalTest.Global" %>
