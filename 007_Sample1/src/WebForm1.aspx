<%@ Page Language="vb" AutoEventWireup="false" Codebehind="WebForm1.aspx.vb" Inherits="Sample1.WebForm1" %>
<%@ Register TagPrefix="c1" Namespace="C1.Web.C1Command" Assembly="C1.Web.C1Command" %>
<html>
<head><title>Web menu sample</title></head>
<body>
<form id="Form1" method="post" runat="server">
	<c1:C1WebMenu id="C1WebMenu1" runat="server">
		<c1:C1MenuItem id="C1MenuItem4" runat="server" Text="File">
			<c1:C1SubMenu id="c1SubMenu1" runat="server">
				<c1:C1MenuItem id="c1miFileNew" runat="server" Text="New" />
				<c1:C1MenuItem id="c1miFileOpen" runat="server" Text="Open" />
				<c1:C1MenuItem id="c1miFileSave" runat="server" Text="Save" />
				<c1:C1MenuItem id="c1miFilePrint" runat="server" Text="Print" />
				<c1:C1MenuItem id="C1MenuItem56" runat="server" Text="Exit" />
			</c1:C1SubMenu>
		</c1:C1MenuItem>
		<c1:C1MenuItem id="C1MenuItem6" runat="server" Text="Edit">
			<c1:C1SubMenu id="c1SubMenu12" runat="server">
				<c1:C1MenuItem id="C1MenuItem8" runat="server" Text="Undo" />
				<c1:C1MenuItem id="C1MenuItem9" runat="server" Text="Cut" />
				<c1:C1MenuItem id="C1MenuItem10" runat="server" Text="Copy" />
				<c1:C1MenuItem id="C1MenuItem45" runat="server" Text="Paste" />
				<c1:C1MenuItem id="C1MenuItem46" runat="server" Text="Delete" />
			</c1:C1SubMenu>
		</c1:C1MenuItem>
		<c1:C1MenuItem id="C1MenuItem30" runat="server" Text="View">
			<c1:C1SubMenu id="c1SubMenu15" runat="server">
				<c1:C1MenuItem id="c1miSetBgColor" runat="server" Text="Background colour" />
				<c1:C1MenuItem id="C1MenuItem57" runat="server" Text="Toolbar" />
				<c1:C1MenuItem id="C1MenuItem58" runat="server" Text="Status bar" />
				<c1:C1MenuItem id="C1MenuItem59" runat="server" Text="Full screen" />
			</c1:C1SubMenu>
		</c1:C1MenuItem>
		<c1:C1MenuItem id="C1MenuItem52" runat="server" Text="Help">
			<c1:C1SubMenu id="c1SubMenu16" runat="server">
				<c1:C1MenuItem id="c1miGoToC1" runat="server" Text="Visit the web site" />
				<c1:C1MenuItem id="C1MenuItem53" runat="server" Text="Contents" />
				<c1:C1MenuItem id="C1MenuItem54" runat="server" Text="About" />
			</c1:C1SubMenu>
		</c1:C1MenuItem>
	</c1:C1WebMenu>
	<c1:C1WebMenu id="C1WebMenu2" runat="server">
		<c1:C1MenuItem id="c1miAddSubmenu" runat="server" Text="Add submenu" />
		<c1:C1MenuItem id="c1miAddItems" runat="server" Text="Add items" />
		<c1:C1MenuItem id="C1MenuItem55" runat="server" Text="Shapes">
			<c1:C1SubMenu id="c1SubMenu17" runat="server">
				<c1:C1MenuItem id="C1MenuItem60" runat="server" Text="Line" />
				<c1:C1MenuItem id="C1MenuItem61" runat="server" Text="Rectangle" />
				<c1:C1MenuItem id="C1MenuItem62" runat="server" Text="Ellipse" />
				<c1:C1MenuItem id="C1MenuItem63" runat="server" Text="Polygon" />
				<c1:C1MenuItem id="C1MenuItem65" runat="server" Text="Text" />
			</c1:C1SubMenu>
		</c1:C1MenuItem>
		<c1:C1MenuItem id="C1MenuItem66" runat="server" Text="Zoom in" />
		<c1:C1MenuItem id="C1MenuItem67" runat="server" Text="Zoom out" />
		<c1:C1MenuItem id="C1MenuItem68" runat="server" Text="Actual size" />
		<c1:C1MenuItem id="C1MenuItem69" runat="server" Text="Rotate left" />
		<c1:C1MenuItem id="C1MenuItem70" runat="server" Text="Rotate right" />
		<c1:C1MenuItem id="C1MenuItem71" runat="server" Text="Refresh" />
	</c1:C1WebMenu>
</form>
</body>
</html>
