<%@ Page Language="vb" AutoEventWireup="false" Codebehind="EditWithImages.aspx.vb" Inherits="Editing.Editing.EditWithImages" %>
<%@ Register TagPrefix="C1WebGrid" Namespace="C1.Web.C1WebGrid" Assembly="C1.Web.C1WebGrid" %>
<html>
<head><title>Editing with images</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<C1WebGrid:C1WebGrid id="C1WebGrid1" runat="server" AllowPaging="True" PageSize="5" DataKeyField="employeeid" CellPadding="3" border="1">
		<HeaderStyle Font-Bold="True" BackColor="#CCCCFF" />
		<Columns>
			<C1WebGrid:C1TemplateColumn>
				<ItemTemplate><asp:LinkButton id="btnEdit" runat="server" CommandName="Edit" Text="Edit" /></ItemTemplate>
				<EditItemTemplate>
					<asp:LinkButton id="btnUpdate" runat="server" CommandName="Update" Text="Update" />
					<asp:LinkButton id="btnCancel" runat="server" CommandName="Cancel" Text="Cancel" />
				</EditItemTemplate>
			</C1WebGrid:C1TemplateColumn>
			<C1WebGrid:C1TemplateColumn HeaderText="Photo">
				<ItemTemplate><asp:Image id="imgPhoto" runat="server" ImageUrl='<%# "images/" & DataBinder.Eval(Container.DataItem, "lastname") & ".bmp" %>' Visible='<%# IsImageAvailable(DataBinder.Eval(Container.DataItem, "lastname")) %>' /></ItemTemplate>
			</C1WebGrid:C1TemplateColumn>
			<C1WebGrid:C1TemplateColumn HeaderText="Name">
				<ItemTemplate><%# DataBinder.Eval(Container.DataItem, "titleofcourtesy") %> <%# DataBinder.Eval(Container.DataItem, "firstname") %> <%# DataBinder.Eval(Container.DataItem, "lastname") %></ItemTemplate>
				<EditItemTemplate>
					<asp:DropDownList id="ddTitles" runat="server"><asp:ListItem>Ms.</asp:ListItem><asp:ListItem>Mr.</asp:ListItem><asp:ListItem>Mrs.</asp:ListItem><asp:ListItem>Dr.</asp:ListItem></asp:DropDownList>
					<asp:TextBox id="txtFirstName" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "firstname") %>' />
					<asp:TextBox id="txtLastName" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "lastname") %>' />
				</EditItemTemplate>
			</C1WebGrid:C1TemplateColumn>
			<C1WebGrid:C1TemplateColumn HeaderText="Position">
				<ItemTemplate><%# DataBinder.Eval(Container.DataItem, "title") %></ItemTemplate>
				<EditItemTemplate><asp:TextBox id="txtPosition" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "title") %>' /></EditItemTemplate>
			</C1WebGrid:C1TemplateColumn>
			<C1WebGrid:C1TemplateColumn HeaderText="Country">
				<ItemTemplate><%# DataBinder.Eval(Container.DataItem, "country") %></ItemTemplate>
				<EditItemTemplate><asp:TextBox id="txtCountry" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "country") %>' /></EditItemTemplate>
			</C1WebGrid:C1TemplateColumn>
			<C1WebGrid:C1TemplateColumn HeaderText="Hire Date">
				<ItemTemplate><%# DataBinder.Eval(Container.DataItem, "hiredate", "{0:d}") %></ItemTemplate>
				<EditItemTemplate><asp:Calendar id="cHireDate" runat="server" SelectedDate='<%# IsHireDateAvailable(DataBinder.Eval(Container.DataItem, "hiredate")) %>' VisibleDate='<%# IsHireDateAvailable(DataBinder.Eval(Container.DataItem, "hiredate")) %>' /></EditItemTemplate>
			</C1WebGrid:C1TemplateColumn>
			<C1WebGrid:C1TemplateColumn HeaderText="Notes">
				<ItemTemplate><%# DataBinder.Eval(Container.DataItem, "notes") %></ItemTemplate>
				<EditItemTemplate><asp:TextBox id="txtNotes" runat="server" Text='<%# DataBinder.Eval(Container.DataItem, "notes") %>' /></EditItemTemplate>
			</C1WebGrid:C1TemplateColumn>
		</Columns>
	</C1WebGrid:C1WebGrid>
</form>
</body>
</html>
