<%@ Page Language="vb" AutoEventWireup="false" Codebehind="WebForm1.aspx.vb" Inherits="UsingMemoryResident.WebForm1" %>
<html>
<head><title>Using memory-resident data</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<h3>Employee territories</h3>
	<p>Changes are kept in the application's memory-resident copy until Update writes them to the database.</p>
	<p>
		Employee: <asp:DropDownList id="ddlEmployeeName" runat="server" />
		Territory ID: <asp:TextBox id="txtTerritoryID" runat="server" />
		<asp:Button id="btnAdd" runat="server" Text="Add" />
		<asp:RequiredFieldValidator id="RequiredFieldValidator1" runat="server" ControlToValidate="txtTerritoryID" ErrorMessage="Enter a territory ID." Display="Dynamic" />
		<asp:CustomValidator id="TerritoryValidator" runat="server" ControlToValidate="txtTerritoryID" ErrorMessage="There is no territory with this ID." Display="Dynamic" />
	</p>
	<p><asp:Button id="btnUpdate1" runat="server" Text="Update" CausesValidation="False" /> <asp:Button id="btnRefresh1" runat="server" Text="Refresh" CausesValidation="False" /></p>
	<asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="False" AllowSorting="True" DataKeyField="KeyField"
		CellPadding="3" BorderWidth="1" OnDeleteCommand="DataGrid1_Delete">
		<HeaderStyle Font-Bold="True" />
		<Columns>
			<asp:ButtonColumn CommandName="Delete" Text="Delete" CausesValidation="False" />
			<asp:BoundColumn DataField="FullName" HeaderText="Employee" SortExpression="FullName" />
			<asp:BoundColumn DataField="TerritoryID" HeaderText="Territory ID" SortExpression="TerritoryID" />
			<asp:BoundColumn DataField="TerritoryDescription" HeaderText="Territory" SortExpression="TerritoryDescription" />
			<asp:BoundColumn DataField="RegionDescription" HeaderText="Region" SortExpression="RegionDescription" />
		</Columns>
	</asp:DataGrid>
	<p><asp:Button id="btnUpdate2" runat="server" Text="Update" CausesValidation="False" /> <asp:Button id="btnRefresh2" runat="server" Text="Refresh" CausesValidation="False" /></p>
</form>
</body>
</html>
