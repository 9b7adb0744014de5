<%@ Application Codebehind="OutlookGrouping/Global.asax.vb" Inherits="OutlookGrouping.Global" %>
