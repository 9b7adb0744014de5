<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Merge_Grouping.aspx.vb" Inherits="CustomGrouping.MergeGroup.WebForm1" %>
<%@ Register TagPrefix="C1WebGrid" Namespace="C1.Web.C1WebGrid" Assembly="C1.Web.C1WebGrid" %>
<html>
<head><title>Custom grouping</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<asp:RadioButtonList id="_rblView" runat="server" AutoPostBack="True" RepeatDirection="Horizontal">
		<asp:ListItem Selected="True">Traditional</asp:ListItem>
		<asp:ListItem>Summary</asp:ListItem>
		<asp:ListItem>Custom</asp:ListItem>
	</asp:RadioButtonList>
	<C1WebGrid:C1WebGrid id="C1WebGrid1" runat="server" CellPadding="3" border="1">
		<HeaderStyle Font-Bold="True" BackColor="#CCCCFF" />
		<Columns>
			<C1WebGrid:C1BoundColumn DataField="CategoryName" HeaderText="Category" GroupInfo-HeaderStyle-BackColor="#EEEEEE" GroupInfo-HeaderStyle-Font-Bold="True" />
			<C1WebGrid:C1BoundColumn DataField="ProductName" HeaderText="Product" />
			<C1WebGrid:C1BoundColumn DataField="ProductSales" HeaderText="Sales" DataFormatString="{0:c}" />
		</Columns>
	</C1WebGrid:C1WebGrid>
</form>
</body>
</html>
