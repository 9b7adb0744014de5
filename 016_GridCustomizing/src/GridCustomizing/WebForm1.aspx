<%@ Page Language="vb" AutoEventWireup="false" Codebehind="WebForm1.aspx.vb" Inherits="GridCustomizing.GridCustomizing.WebForm1" %>
<%@ Register TagPrefix="C1WebGrid" Namespace="C1.Web.C1WebGrid" Assembly="C1.Web.C1WebGrid" %>
<html>
<head><title>Grid customizing</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<p>
		<asp:Label id="Label2" runat="server" Text="Connection:" />
		<asp:TextBox id="txtConn" runat="server" Width="400px" ReadOnly="True" Text="Microsoft.Jet.OLEDB.4.0: common\WebGridDemo.mdb" /><br />
		<asp:Label id="Label3" runat="server" Text="Command:" />
		<asp:TextBox id="txtCommand" runat="server" Width="400px" ReadOnly="True" Text="SELECT TOP 100 OrderID, ProductName, UnitPrice, Quantity, Discount, ExtendedPrice FROM [Order Details Extended]" />
	</p>
	<C1WebGrid:C1WebGrid id="C1WebGrid1" runat="server" CellPadding="3" border="1">
		<HeaderStyle Font-Bold="True" />
		<Columns>
			<C1WebGrid:C1BoundColumn DataField="OrderID" HeaderText="Order" />
			<C1WebGrid:C1BoundColumn DataField="ProductName" HeaderText="Product" />
			<C1WebGrid:C1BoundColumn DataField="UnitPrice" HeaderText="Unit Price" />
			<C1WebGrid:C1BoundColumn DataField="Quantity" HeaderText="Quantity" />
			<C1WebGrid:C1BoundColumn DataField="Discount" HeaderText="Discount" />
			<C1WebGrid:C1BoundColumn DataField="ExtendedPrice" HeaderText="Extended Price" DataFormatString="{0:c}" />
		</Columns>
	</C1WebGrid:C1WebGrid>
</form>
</body>
</html>
