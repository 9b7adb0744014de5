<%@ Page Language="vb" AutoEventWireup="true" Codebehind="WebForm1.aspx.vb" Inherits="ValueList.ValueList.WebForm1" %>
<%@ Register TagPrefix="C1WebGrid" Namespace="C1.Web.C1WebGrid" Assembly="C1.Web.C1WebGrid" %>
<html>
<head><title>Value list</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<table><tr valign="top"><td>
		<C1WebGrid:C1WebGrid id="C1WebGrid1" runat="server" CellPadding="3" border="1">
			<HeaderStyle Font-Bold="True" BackColor="#CCCCFF" />
			<Columns>
				<C1WebGrid:C1BoundColumn DataField="ProductName" HeaderText="Product" />
				<C1WebGrid:C1BoundColumn DataField="CategoryID" HeaderText="Category" />
				<C1WebGrid:C1BoundColumn DataField="UnitPrice" HeaderText="Unit Price" DataFormatString="{0:c}" />
				<C1WebGrid:C1BoundColumn DataField="UnitsInStock" HeaderText="In Stock" />
			</Columns>
		</C1WebGrid:C1WebGrid>
	</td><td>
		<asp:DataGrid id="DataGrid1" runat="server" CellPadding="3" HeaderStyle-Font-Bold="True" />
	</td></tr></table>
</form>
</body>
</html>
