<%@ Page Language="vb" AutoEventWireup="true" Codebehind="Arrays.aspx.vb" Inherits="Booleans.Booleans.Arrays" %>
<%@ Register TagPrefix="C1WebGrid" Namespace="C1.Web.C1WebGrid" Assembly="C1.Web.C1WebGrid" %>
<html>
<head><title>Arrays</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<C1WebGrid:C1WebGrid id="C1WebGrid1" runat="server" CellPadding="3" border="1">
		<HeaderStyle Font-Bold="True" BackColor="#CCCCFF" />
		<Columns>
			<C1WebGrid:C1BoundColumn DataField="titleofcourtesy" HeaderText="Title of Courtesy" />
			<C1WebGrid:C1BoundColumn DataField="firstname" HeaderText="First Name" />
			<C1WebGrid:C1BoundColumn DataField="lastname" HeaderText="Last Name" />
			<C1WebGrid:C1TemplateColumn HeaderText="Territories">
				<ItemTemplate><asp:DropDownList id="ddTerritories" runat="server" DataSource='<%# GetTerritories(Container.DataItem) %>' /></ItemTemplate>
			</C1WebGrid:C1TemplateColumn>
			<C1WebGrid:C1TemplateColumn HeaderText="Has a Boss">
				<ItemTemplate><asp:Image id="imgBoss" runat="server" ImageUrl='<%# GetProperGifFile(DataBinder.Eval(Container.DataItem, "boss")) %>' /></ItemTemplate>
			</C1WebGrid:C1TemplateColumn>
		</Columns>
	</C1WebGrid:C1WebGrid>
</form>
</body>
</html>
