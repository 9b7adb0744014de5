<%@ Page Language="vb" AutoEventWireup="false" Codebehind="WebForm1.aspx.vb" Inherits="PayPalTest.WebForm1" %>
<%@ Register TagPrefix="c1" Namespace="C1.Web.C1PayPal" Assembly="C1.Web.C1PayPal" %>
<html>
<head><title>SouthWind Products</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<asp:DataList id="DataList1" runat="server" BorderWidth="1" CellPadding="4">
		<HeaderTemplate>SouthWind Products</HeaderTemplate>
		<ItemTemplate>
			<b><%# DataBinder.Eval(Container.DataItem, "ItemName") %></b>
			(<%# DataBinder.Eval(Container.DataItem, "ItemNumber") %>)
			$<%# DataBinder.Eval(Container.DataItem, "ItemPrice") %>
			<br /><i><%# DataBinder.Eval(Container.DataItem, "ItemNotes") %></i>
		</ItemTemplate>
	</asp:DataList>
	<p>
		<c1:C1AddToCart id="C1AddToCart1" runat="server" ItemName='<%# DataList1.DataSource.Rows(0)("ItemName") %>' ItemNumber='<%# DataList1.DataSource.Rows(0)("ItemNumber") %>' Amount='<%# DataList1.DataSource.Rows(0)("ItemPrice") %>' />
		<c1:C1AddToCart id="C1AddToCart2" runat="server" ItemName='<%# DataList1.DataSource.Rows(1)("ItemName") %>' ItemNumber='<%# DataList1.DataSource.Rows(1)("ItemNumber") %>' Amount='<%# DataList1.DataSource.Rows(1)("ItemPrice") %>' />
		<c1:C1AddToCart id="C1AddToCart3" runat="server" ItemName='<%# DataList1.DataSource.Rows(2)("ItemName") %>' ItemNumber='<%# DataList1.DataSource.Rows(2)("ItemNumber") %>' Amount='<%# DataList1.DataSource.Rows(2)("ItemPrice") %>' />
		<c1:C1CartCheckout id="C1CartCheckout3" runat="server" />
	</p>
	<p>
		<c1:C1PurchaseItem id="C1PurchaseItem1" runat="server" ItemName='<%# DataList1.DataSource.Rows(3)("ItemName") %>' ItemNumber='<%# DataList1.DataSource.Rows(3)("ItemNumber") %>' Amount='<%# DataList1.DataSource.Rows(3)("ItemPrice") %>' />
		<c1:C1PurchaseItem id="C1PurchaseItem2" runat="server" ItemName='<%# DataList1.DataSource.Rows(4)("ItemName") %>' ItemNumber='<%# DataList1.DataSource.Rows(4)("ItemNumber") %>' Amount='<%# DataList1.DataSource.Rows(4)("ItemPrice") %>' />
		<c1:C1PurchaseItem id="C1PurchaseItem3" runat="server" ItemName='<%# DataList1.DataSource.Rows(5)("ItemName") %>' ItemNumber='<%# DataList1.DataSource.Rows(5)("ItemNumber") %>' Amount='<%# DataList1.DataSource.Rows(5)("ItemPrice") %>' />
	</p>
</form>
</body>
</html>
