<%@ Page Language="vb" AutoEventWireup="false" Codebehind="WebForm1.aspx.vb" Inherits="SimpleEdit.SimpleEditing.WebForm1" %>
<%@ Register TagPrefix="C1WebGrid" Namespace="C1.Web.C1WebGrid" Assembly="C1.Web.C1WebGrid" %>
<html>
<head><title>Simple editing</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<C1WebGrid:C1WebGrid id="C1WebGrid1" runat="server" AllowPaging="True" PageSize="10" CellPadding="3" border="1">
		<HeaderStyle Font-Bold="True" BackColor="#CCCCFF" />
		<Columns>
			<C1WebGrid:C1TemplateColumn>
				<ItemTemplate><asp:LinkButton id="btnEdit" runat="server" CommandName="Edit" Text="Edit" /></ItemTemplate>
				<EditItemTemplate>
					<asp:LinkButton id="btnUpdate" runat="server" CommandName="Update" Text="Update" />
					<asp:LinkButton id="btnCancel" runat="server" CommandName="Cancel" Text="Cancel" />
				</EditItemTemplate>
			</C1WebGrid:C1TemplateColumn>
			<C1WebGrid:C1BoundColumn DataField="OrderID" HeaderText="Order" ReadOnly="True" />
			<C1WebGrid:C1BoundColumn DataField="ProductName" HeaderText="Product" />
			<C1WebGrid:C1BoundColumn DataField="UnitPrice" HeaderText="Unit Price" DataFormatString="{0:c}" />
			<C1WebGrid:C1BoundColumn DataField="Quantity" HeaderText="Quantity" />
			<C1WebGrid:C1BoundColumn DataField="Discount" HeaderText="Discount" DataFormatString="{0:p0}" />
			<C1WebGrid:C1BoundColumn DataField="ExtendedPrice" HeaderText="Extended Price" DataFormatString="{0:c}" ReadOnly="True" />
		</Columns>
	</C1WebGrid:C1WebGrid>
</form>
</body>
</html>
