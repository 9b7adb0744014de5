<%@ Page Language="vb" AutoEventWireup="false" Codebehind="WebForm1.aspx.vb" Inherits="OutlookGrouping.OutlookGrouping.WebForm1" %>
<%@ Register TagPrefix="C1WebGrid" Namespace="C1.Web.C1WebGrid" Assembly="C1.Web.C1WebGrid" %>
<html>
<head><title>Outlook-style grouping</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<p>
		<asp:Label id="Label2" runat="server" Text="Connection:" />
		<asp:TextBox id="txtConn" runat="server" Width="400px" ReadOnly="True" Text="Microsoft.Jet.OLEDB.4.0: common\WebGridDemo.mdb" /><br />
		<asp:Label id="Label3" runat="server" Text="Command:" />
		<asp:TextBox id="txtCommand" runat="server" Width="400px" ReadOnly="True" Text="SELECT TOP 100 CustomerID, EmployeeID, OrderID, ShipCity, ShipCountry, ShipRegion, ShipVia FROM Orders ORDER BY ShipCountry, CustomerID" />
	</p>
	<C1WebGrid:C1WebGrid id="C1WebGrid1" runat="server" AllowGrouping="True" AllowSorting="True" GroupIndent="20px" CellPadding="3" border="1">
		<GroupingStyle BackColor="#FFE4B5" />
		<HeaderStyle Font-Bold="True" BackColor="#CCCCFF" />
		<Columns>
			<C1WebGrid:C1BoundColumn DataField="CustomerID" HeaderText="Customer" SortExpression="CustomerID" GroupInfo-HeaderText="Customer: {0}" />
			<C1WebGrid:C1BoundColumn DataField="EmployeeID" HeaderText="Employee" SortExpression="EmployeeID" GroupInfo-HeaderText="Employee: {0}" />
			<C1WebGrid:C1BoundColumn DataField="OrderID" HeaderText="Order" SortExpression="OrderID" GroupInfo-HeaderText="Order: {0}" />
			<C1WebGrid:C1BoundColumn DataField="ShipCity" HeaderText="City" SortExpression="ShipCity" GroupInfo-HeaderText="City: {0}" />
			<C1WebGrid:C1BoundColumn DataField="ShipCountry" HeaderText="Country" SortExpression="ShipCountry" GroupInfo-HeaderText="Country: {0}" />
			<C1WebGrid:C1BoundColumn DataField="ShipRegion" HeaderText="Region" SortExpression="ShipRegion" GroupInfo-HeaderText="Region: {0}" />
			<C1WebGrid:C1BoundColumn DataField="ShipVia" HeaderText="Shipper" SortExpression="ShipVia" GroupInfo-HeaderText="Shipper: {0}" />
		</Columns>
	</C1WebGrid:C1WebGrid>
</form>
</body>
</html>
