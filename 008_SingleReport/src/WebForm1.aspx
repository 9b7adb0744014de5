<%@ Page Language="vb" AutoEventWireup="false" Codebehind="WebForm1.aspx.vb" Inherits="SingleReport.WebForm1" %>
<%@ Register TagPrefix="c1wr" Namespace="C1.Web.C1WebReport" Assembly="C1.Web.C1WebReport" %>
<html>
<head><title>Single Report</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<asp:CheckBoxList id="CheckBoxList1" runat="server" AutoPostBack="True" RepeatDirection="Horizontal">
		<asp:ListItem Selected="True">Paged</asp:ListItem>
		<asp:ListItem Selected="True">Navigation bar</asp:ListItem>
		<asp:ListItem Selected="True">Cache</asp:ListItem>
		<asp:ListItem>Scrollable</asp:ListItem>
		<asp:ListItem>Drill down</asp:ListItem>
	</asp:CheckBoxList>
	<asp:Button id="Button1" runat="server" Text="Show PDF" />
	<c1wr:C1WebReport id="_c1wr" runat="server" Paged="True" ReportSource-FileName="ProductReport.xml" ReportSource-ReportName="Products" />
</form>
</body>
</html>
