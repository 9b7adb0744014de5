/*
 * Serves a web page whose grid loads product rows one page at a time from an OLE DB database
 * instead of loading the whole table. On the first request it counts all products so the grid
 * knows how many pages exist, then binds page zero. Each page-change event fetches and binds only
 * the requested page. As pager rows are created, their text is rewritten. Every query opens a
 * fresh connection from getConnection, which finds the database file through a registry value.
 */
namespace CustomPaging
{
	using System;
	using System.Data.OleDb;
	using System.IO;
	using System.Web;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using C1.Web.C1WebGrid;
	using Microsoft.Win32;

	/// <summary>
	/// Summary description for CustomPaging.
	/// </summary>
	public class CustomPaging : System.Web.UI.Page
	{
		protected C1.Web.C1WebGrid.C1WebGrid C1WebGrid1;

		#region ** initialization and loading
		private void Page_Load(object sender, System.EventArgs e)
		{
			// Binding happens only on the first request; on postbacks, new pages are bound by the
			// page-change handler.
			if(!Page.IsPostBack)
			{
				// populate grid
				SetVirtualItemCount();
				OleDbDataReader reader = CreateDataSource(0);
				this.C1WebGrid1.DataSource = reader;
				this.C1WebGrid1.DataBind();
				// The reader was opened with CloseConnection, so closing it after DataBind also
				// closes its connection.
				reader.Close();
			}
		}
		protected override void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}
		#region Web Form Designer generated code
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{    
			this.C1WebGrid1.PageIndexChanged += new C1.Web.C1WebGrid.C1PageChangedEventHandler(this.C1WebGrid1_PageIndexChanged);
			this.C1WebGrid1.ItemCreated += new C1.Web.C1WebGrid.C1ItemEventHandler(this.C1WebGrid1_ItemCreated);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		#region ** custom paging events
		public void SetVirtualItemCount()
		{
			// get product count from database
			OleDbConnection connection = getConnection();
			string query = "SELECT COUNT(*) FROM products";
			OleDbCommand command = new OleDbCommand(query, connection);
			connection.Open();
			// COUNT(*) comes back as an object and is unboxed straight to int.
			int numProducts = (int)command.ExecuteScalar();
			connection.Close();

			// set count in grid
			C1WebGrid1.VirtualItemCount = numProducts;
		}
		private OleDbDataReader CreateDataSource(int nPageIndex)
		{
			// calculate start product and page size
			int pageSize = this.C1WebGrid1.PageSize;
			// For example, a PageSize of 10 and page index 2 give startProduct 20, so the query
			// asks for TOP 10 rows WHERE productid > 20.
			int startProduct = pageSize * nPageIndex;

			// query to get requested page
			OleDbConnection	connection	= getConnection();
			string query = "SELECT TOP " + pageSize + " productid, productname, quantityperunit, unitsinstock FROM products WHERE productid >" + startProduct;
			OleDbCommand command = new OleDbCommand(query, connection);
			connection.Open();
			// The connection is left open for the caller's reader and closes when that reader is
			// closed.
			OleDbDataReader reader = command.ExecuteReader(System.Data.CommandBehavior.CloseConnection);

			// done
			return reader;
		}
		private void C1WebGrid1_PageIndexChanged(object sender, C1.Web.C1WebGrid.C1PageChangedEventArgs e)
		{
			OleDbDataReader reader = CreateDataSource(e.NewPageIndex);
			// CurrentPageIndex is set before DataBind so the grid renders the new page as the
			// current one.
			C1WebGrid1.CurrentPageIndex = e.NewPageIndex;
			this.C1WebGrid1.DataSource = reader;
			this.C1WebGrid1.DataBind();
			reader.Close();
		}
		#endregion

		#region ** enhancements to pager

		// surround page links in brackets and prefix the current page (e.g. [ 1 ] [ 2 ] Page 3 [ 4 ])
		private void C1WebGrid1_ItemCreated(object sender, C1.Web.C1WebGrid.C1ItemEventArgs e)
		{
			switch(e.Item.ItemType)
			{
				case C1ListItemType.Pager:
					TableCell cell = (TableCell)e.Item.Controls[0];
					// Only even-indexed controls are visited; odd positions are skipped.
					for(int i=0; i<cell.Controls.Count; i += 2)
					{
						Control ctl = cell.Controls[i];
						if(ctl is LinkButton)
						{
							LinkButton lb = (LinkButton)ctl;
							lb.Text = "[ " + lb.Text + " ]";
						}
						else
						{
							// Any control at a visited position that is not a LinkButton is cast
							// to Label, so a different control type there would throw.
							Label lbl = (Label)ctl;
							lbl.Text = "Page " + lbl.Text;
						}
					}
				
					break;
			}
		}
		#endregion
		#endregion

		#region ** customization
		private OleDbConnection getConnection()
		{
			// get path from registry
			string connStr = @"Provider=Microsoft.Jet.OLEDB.4.0;"
				+ @"Password="""";"
				+ @"User ID=Admin;"
				+ @"Mode=Share Deny None;"
				+ @"Extended Properties="""";"
				+ @"Jet OLEDB:System database="""";"
				+ @"Jet OLEDB:Registry Path="""";"
				+ @"Jet OLEDB:Database Password="""";"
				+ @"Jet OLEDB:Engine Type=4;"
				+ @"Jet OLEDB:Database Locking Mode=0;"
				+ @"Jet OLEDB:Global Partial Bulk Ops=2;"
				+ @"Jet OLEDB:Global Bulk Transactions=1;"
				+ @"Jet OLEDB:New Database Password="""";"
				+ @"Jet OLEDB:Create System Database=False;"
				+ @"Jet OLEDB:Encrypt Database=False;"
				+ @"Jet OLEDB:Don't Copy Locale on Compact=False;"
				+ @"Jet OLEDB:Compact Without Replica Repair=False;"
				+ @"Jet OLEDB:SFP=False";
			RegistryKey regkey = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\.NETFramework\AssemblyFolders\C1StudioASP");
			// GetValue(null) reads the key's default value.
			string path = (string)regkey.GetValue(null);
			regkey.Close();
			int lastSlash = path.LastIndexOf(@"\");
			// Everything after the last backslash is dropped, and the fixed relative database path
			// is added in its place.
			path = path.Substring(0, lastSlash) + @"\common\WebGridDemo.mdb";
			
			// build connection
			OleDbConnection connection = new OleDbConnection(connStr + ";Data Source=" + path);

			// done
			return connection;
		}
		#endregion
	}
}
