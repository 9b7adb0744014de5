<%@ Page Language="C#" AutoEventWireup="false" Codebehind="MoreInfo2.aspx.cs" Inherits="MoreInfo.MoreInfo.CmdColumns" %>
<%@ Register TagPrefix="C1WebGrid" Namespace="C1.Web.C1WebGrid" Assembly="C1.Web.C1WebGrid" %>
<html>
<head><title>More info</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<table><tr valign="top"><td>
		<C1WebGrid:C1WebGrid id="C1WebGrid1" runat="server" DataKeyField="employeeid" CellPadding="3" border="1">
			<HeaderStyle Font-Bold="True" BackColor="#CCCCFF" />
			<SelectedItemStyle BackColor="#FFCC66" />
			<Columns>
				<C1WebGrid:C1TemplateColumn>
					<ItemTemplate><asp:Button id="btnMoreInfo" runat="server" CommandName="moreinfo" Text="More info" /></ItemTemplate>
				</C1WebGrid:C1TemplateColumn>
				<C1WebGrid:C1BoundColumn DataField="firstname" HeaderText="First Name" />
				<C1WebGrid:C1BoundColumn DataField="lastname" HeaderText="Last Name" />
			</Columns>
		</C1WebGrid:C1WebGrid>
	</td><td>
		<asp:Label id="MoreInfoC1" runat="server" Width="300px" />
	</td></tr></table>
</form>
</body>
</html>
