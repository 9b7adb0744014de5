<%@ Page Language="vb" AutoEventWireup="false" Codebehind="WebForm1.aspx.vb" Inherits="DataOnTheWeb.WebForm1" %>
<html>
<head><title>Data on the Web</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<h3>Products</h3>
	<asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="False" AllowSorting="True" DataKeyField="ProductID"
		CellPadding="3" BorderWidth="1" OnEditCommand="DataGrid1_Edit" OnUpdateCommand="DataGrid1_Update"
		OnCancelCommand="DataGrid1_Cancel" OnDeleteCommand="DataGrid1_Delete">
		<HeaderStyle Font-Bold="True" />
		<Columns>
			<asp:EditCommandColumn EditText="Edit" UpdateText="Update" CancelText="Cancel" />
			<asp:ButtonColumn CommandName="Delete" Text="Delete" />
			<asp:BoundColumn DataField="ProductID" HeaderText="ID" SortExpression="ProductID" ReadOnly="True" />
			<asp:BoundColumn DataField="ProductName" HeaderText="Product" SortExpression="ProductName" />
			<asp:TemplateColumn HeaderText="Category" SortExpression="CategoryName">
				<ItemTemplate><%# DataBinder.Eval(Container.DataItem, "CategoryName") %></ItemTemplate>
				<EditItemTemplate> <asp:DropDownList id="ddlEditCategory" runat="server" /></EditItemTemplate>
			</asp:TemplateColumn>
			<asp:BoundColumn DataField="QuantityPerUnit" HeaderText="Quantity per unit" SortExpression="QuantityPerUnit" />
			<asp:BoundColumn DataField="UnitPrice" HeaderText="Unit price" SortExpression="UnitPrice" DataFormatString="{0:0.00}" />
			<asp:BoundColumn DataField="UnitsInStock" HeaderText="In stock" SortExpression="UnitsInStock" />
			<asp:TemplateColumn HeaderText="Discontinued" SortExpression="Discontinued">
				<ItemTemplate> <asp:CheckBox id="chkDiscontinued" runat="server" Enabled="False" Checked='<%# DataBinder.Eval(Container.DataItem, "Discontinued") %>' /></ItemTemplate>
				<EditItemTemplate> <asp:CheckBox id="chkEditDiscontinued" runat="server" Checked='<%# DataBinder.Eval(Container.DataItem, "Discontinued") %>' /></EditItemTemplate>
			</asp:TemplateColumn>
		</Columns>
	</asp:DataGrid>
	<p>
		<asp:Button id="btnRejectChanges" runat="server" Text="Reject changes" />
		<asp:Button id="btnUpdate" runat="server" Text="Save to database" />
		<asp:Button id="btnRefresh" runat="server" Text="Refresh from database" />
	</p>
	<h3>Add a product</h3>
	<table>
		<tr><td><asp:Label id="Label1" runat="server" Text="Product name" /></td><td><asp:TextBox id="txtProductName" runat="server" /></td></tr>
		<tr><td><asp:Label id="Label2" runat="server" Text="Category" /></td><td><asp:DropDownList id="ddlCategory" runat="server" /></td></tr>
		<tr><td><asp:Label id="Label3" runat="server" Text="Quantity per unit" /></td><td><asp:TextBox id="txtQuantityPerUnit" runat="server" /></td></tr>
		<tr><td><asp:Label id="Label4" runat="server" Text="Unit price" /></td><td><asp:TextBox id="txtUnitPrice" runat="server" /></td></tr>
		<tr><td><asp:Label id="Label5" runat="server" Text="Units in stock" /></td><td><asp:TextBox id="txtUnitsInStock" runat="server" /></td></tr>
		<tr><td><asp:Label id="Label6" runat="server" Text="Discontinued" /></td><td>
			<asp:DropDownList id="ddlDiscontinued" runat="server">
				<asp:ListItem>True</asp:ListItem>
				<asp:ListItem Selected="True">False</asp:ListItem>
			</asp:DropDownList></td></tr>
		<tr><td><asp:Label id="Label7" runat="server" Text="Products are kept in the application's cache until saved." /></td>
			<td><asp:Button id="btnAdd" runat="server" Text="Add" /></td></tr>
	</table>
</form>
</body>
</html>
