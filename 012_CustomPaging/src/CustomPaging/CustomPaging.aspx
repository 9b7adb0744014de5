<%@ Page Language="vb" AutoEventWireup="false" Codebehind="CustomPaging.aspx.vb" Inherits="CustomPaging.CustomPaging.CustomPaging" %>
<%@ Register TagPrefix="C1WebGrid" Namespace="C1.Web.C1WebGrid" Assembly="C1.Web.C1WebGrid" %>
<html>
<head><title>Custom paging</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<C1WebGrid:C1WebGrid id="C1WebGrid1" runat="server" AllowPaging="True" AllowCustomPaging="True" PageSize="10" CellPadding="3" border="1">
		<HeaderStyle Font-Bold="True" BackColor="#CCCCFF" />
		<Columns>
			<C1WebGrid:C1BoundColumn DataField="productid" HeaderText="ID" />
			<C1WebGrid:C1BoundColumn DataField="productname" HeaderText="Product" />
			<C1WebGrid:C1BoundColumn DataField="quantityperunit" HeaderText="Quantity per Unit" />
			<C1WebGrid:C1BoundColumn DataField="unitsinstock" HeaderText="In Stock" />
		</Columns>
	</C1WebGrid:C1WebGrid>
</form>
</body>
</html>
