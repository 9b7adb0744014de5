<%@ Page Language="vb" AutoEventWireup="false" Codebehind="Booleans.aspx.vb" Inherits="Booleans.Booleans.Booleans" %>
<%@ Register TagPrefix="C1WebGrid" Namespace="C1.Web.C1WebGrid" Assembly="C1.Web.C1WebGrid" %>
<html>
<head><title>Booleans</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<C1WebGrid:C1WebGrid id="C1WebGrid1" runat="server" CellPadding="3" border="1">
		<HeaderStyle Font-Bold="True" BackColor="#CCCCFF" />
		<Columns>
			<C1WebGrid:C1BoundColumn DataField="titleofcourtesy" HeaderText="Title of Courtesy" />
			<C1WebGrid:C1BoundColumn DataField="firstname" HeaderText="First Name" />
			<C1WebGrid:C1BoundColumn DataField="lastname" HeaderText="Last Name" />
			<C1WebGrid:C1BoundColumn DataField="title" HeaderText="Title" />
			<C1WebGrid:C1TemplateColumn HeaderText="Has a Boss">
				<ItemTemplate><asp:CheckBox id="chkBoss" runat="server" Enabled="False" Checked='<%# HasBoss(DataBinder.Eval(Container.DataItem, "boss")) %>' /></ItemTemplate>
			</C1WebGrid:C1TemplateColumn>
		</Columns>
	</C1WebGrid:C1WebGrid>
</form>
</body>
</html>
