<%@ Page Language="vb" AutoEventWireup="false" Codebehind="WebForm1.aspx.vb" Inherits="UsingSessionCache.WebForm1" %>
<html>
<head><title>Using the session cache</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<h3>Employees</h3>
	<p>Edits are kept in this session's cache until Update writes them to the database.</p>
	<p><asp:Button id="btnUpdate1" runat="server" Text="Update" /> <asp:Button id="btnRefresh1" runat="server" Text="Refresh" /></p>
	<asp:DataList id="DataList1" runat="server" DataKeyField="EmployeeID" BorderWidth="1" CellPadding="4" GridLines="Horizontal"
		OnEditCommand="DataList1_Edit" OnUpdateCommand="DataList1_Update" OnCancelCommand="DataList1_Cancel">
		<ItemTemplate>
			<img src='<%# GetImageURL(DataBinder.Eval(Container.DataItem, "EmployeeID")) %>' alt="Photo" width="40" height="40" />
			<b><%# DataBinder.Eval(Container.DataItem, "FullName") %></b>, <%# DataBinder.Eval(Container.DataItem, "Title") %><br />
			Country: <%# DataBinder.Eval(Container.DataItem, "Country") %>;
			hired: <%# DataBinder.Eval(Container.DataItem, "HireDate", "{0:d}") %>;
			reports to: <%# GetNameByID(DataBinder.Eval(Container.DataItem, "ReportsTo")) %>
			<asp:LinkButton id="lnkEdit" runat="server" CommandName="Edit" Text="Edit" />
		</ItemTemplate>
		<EditItemTemplate>
			<b><%# DataBinder.Eval(Container.DataItem, "FullName") %></b><br />
			Country: <asp:TextBox id="txtCountry" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "Country") %>' />
			Hire date: <asp:TextBox id="txtHireDate" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "HireDate", "{0:d}") %>' />
			Reports to (last name): <asp:TextBox id="txtReportsTo" runat="server" Text='<%# GetNameByID(DataBinder.Eval(Container.DataItem, "ReportsTo")) %>' />
			<asp:LinkButton id="lnkUpdate" runat="server" CommandName="Update" Text="Update" />
			<asp:LinkButton id="lnkCancel" runat="server" CommandName="Cancel" Text="Cancel" />
		</EditItemTemplate>
	</asp:DataList>
	<p><asp:Button id="btnUpdate2" runat="server" Text="Update" /> <asp:Button id="btnRefresh2" runat="server" Text="Refresh" /></p>
</form>
</body>
</html>
