<%@ Page Language="vb" AutoEventWireup="false" Codebehind="MergeGroup.aspx.vb" Inherits="Grouping.MergeGroup.WebForm1" %>
<%@ Register TagPrefix="C1WebGrid" Namespace="C1.Web.C1WebGrid" Assembly="C1.Web.C1WebGrid" %>
<html>
<head><title>Merging and grouping</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<p><asp:CheckBox id="_checkShowAll" runat="server" AutoPostBack="True" Checked="True" Text="Show the grouped columns" /></p>
	<C1WebGrid:C1WebGrid id="C1WebGrid2" runat="server" DataSource="<%# DataSet12 %>" DataMember="Invoices" GroupIndent="20px" CellPadding="3" border="1">
		<HeaderStyle Font-Bold="True" BackColor="#CCCCFF" />
		<Columns>
			<C1WebGrid:C1BoundColumn DataField="OrderYear" HeaderText="Year" GroupInfo-Position="Header" GroupInfo-HeaderText="Year {0}" GroupInfo-HeaderStyle-BackColor="#99CCFF" GroupInfo-HeaderStyle-Font-Bold="True" />
			<C1WebGrid:C1BoundColumn DataField="Country" HeaderText="Country" GroupInfo-Position="Header" GroupInfo-HeaderStyle-BackColor="#CCE6FF" />
			<C1WebGrid:C1BoundColumn DataField="Salesperson" HeaderText="Salesperson" GroupInfo-Position="HeaderAndFooter" GroupInfo-FooterText="Total for {0}" GroupInfo-HeaderStyle-BackColor="#EEF6FF" />
			<C1WebGrid:C1BoundColumn DataField="OrderID" HeaderText="Order" RowMerge="Free" />
			<C1WebGrid:C1BoundColumn DataField="OrderDate" HeaderText="Date" DataFormatString="{0:d}" RowMerge="Free" />
			<C1WebGrid:C1BoundColumn DataField="ExtendedPrice" HeaderText="Extended Price" DataFormatString="{0:c}" Aggregate="Sum" />
		</Columns>
	</C1WebGrid:C1WebGrid>
</form>
</body>
</html>
