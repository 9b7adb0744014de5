<%@ Page Language="vb" AutoEventWireup="false" Codebehind="WebForm1.aspx.vb" Inherits="Sorting.Sorting.WebForm1" %>
<%@ Register TagPrefix="C1WebGrid" Namespace="C1.Web.C1WebGrid" Assembly="C1.Web.C1WebGrid" %>
<html>
<head><title>Sorting</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<C1WebGrid:C1WebGrid id="C1WebGrid1" runat="server" AllowSorting="True" AllowPaging="True" PageSize="10" CellPadding="3" border="1">
		<HeaderStyle Font-Bold="True" BackColor="#CCCCFF" />
		<AlternatingItemStyle BackColor="#EEEEEE" />
		<Columns>
			<C1WebGrid:C1BoundColumn DataField="productid" HeaderText="ID" SortExpression="productid" />
			<C1WebGrid:C1BoundColumn DataField="productname" HeaderText="Product" SortExpression="ProductName DESC, UnitPrice" />
			<C1WebGrid:C1BoundColumn DataField="unitprice" HeaderText="Unit Price" SortExpression="unitprice" DataFormatString="{0:c}" />
			<C1WebGrid:C1BoundColumn DataField="unitsinstock" HeaderText="In Stock" SortExpression="unitsinstock DESC" />
		</Columns>
	</C1WebGrid:C1WebGrid>
</form>
</body>
</html>
