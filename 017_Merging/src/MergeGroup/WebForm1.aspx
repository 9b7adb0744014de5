<%@ Page Language="C#" AutoEventWireup="false" Codebehind="WebForm1.aspx.cs" Inherits="Merging.MergeGroup.WebForm1" %>
<%@ Register TagPrefix="C1WebGrid" Namespace="C1.Web.C1WebGrid" Assembly="C1.Web.C1WebGrid" %>
<html>
<head><title>Merging</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<asp:RadioButtonList id="_rblView" runat="server" AutoPostBack="True" RepeatDirection="Horizontal">
		<asp:ListItem Selected="True">Traditional</asp:ListItem>
		<asp:ListItem>Merged</asp:ListItem>
		<asp:ListItem>Grouped</asp:ListItem>
		<asp:ListItem>Summary</asp:ListItem>
	</asp:RadioButtonList>
	<C1WebGrid:C1WebGrid id="C1WebGrid1" runat="server" DataSource="<%# DataSet11 %>" DataMember="Sales by Category" CellPadding="3" border="1">
		<HeaderStyle Font-Bold="True" BackColor="#CCCCFF" />
		<Columns>
			<C1WebGrid:C1BoundColumn DataField="CategoryName" HeaderText="Category" GroupInfo-HeaderText="Category: {0}" GroupInfo-HeaderStyle-BackColor="#EEEEEE" GroupInfo-HeaderStyle-Font-Bold="True" />
			<C1WebGrid:C1BoundColumn DataField="ProductName" HeaderText="Product" />
			<C1WebGrid:C1BoundColumn DataField="ProductSales" HeaderText="Sales" DataFormatString="{0:c}" Aggregate="Sum" />
		</Columns>
	</C1WebGrid:C1WebGrid>
</form>
</body>
</html>
