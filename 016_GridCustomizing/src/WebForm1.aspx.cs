/*
 * Fills a data grid on each page load with the first 100 order-detail rows read from an Access
 * database, then restyles and formats the grid as its rows are built. The database file is found
 * by reading an install folder from the registry and stepping to a sibling folder. ItemCreated
 * colours each row as it is created, and ItemDataBound reformats a price cell after its text has
 * been bound.
 */
using System;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using Microsoft.Win32;
using C1.Web.C1WebGrid;
namespace GridCustomizing
{
	/// <summary>
	/// Summary description for WebForm1.
	/// </summary>
	public class WebForm1 : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label Label2;
		protected System.Web.UI.WebControls.TextBox txtConn;
		protected System.Web.UI.WebControls.Label Label3;
		protected System.Web.UI.WebControls.TextBox txtCommand;
		protected C1.Web.C1WebGrid.C1WebGrid C1WebGrid1;

		private void Page_Load(object sender, System.EventArgs e)
		{
			// Runs on every request, postbacks included, so the grid is refilled from the database
			// each time.
			BindData();
		}

		void BindData()
		{
			System.Data.OleDb.OleDbConnection conn = getConnection();
			string cmdStr = " SELECT TOP 100 OrderID, ProductName, UnitPrice, Quantity, Discount, ExtendedPrice FROM [Order Details Extended]";
			System.Data.OleDb.OleDbDataAdapter adap = new System.Data.OleDb.OleDbDataAdapter(cmdStr, conn);
			DataSet ds = new DataSet();
			// Fill opens and closes the connection itself, so the connection is not opened here.
			adap.Fill(ds, "MyTable");
			C1WebGrid1.DataSource = ds.Tables["MyTable"];
			C1WebGrid1.DataBind();
		} 

		private System.Data.OleDb.OleDbConnection getConnection()
		{
			string connStr = "Provider=Microsoft.Jet.OLEDB.4.0;Password=\"\";User ID=Admin;Mode=Share Deny None;Extended Properties=\"\";Jet OLEDB:System database=\"\";Jet OLEDB:Registry Path=\"\";Jet OLEDB:Database Password=\"\";Jet OLEDB:Engine Type=4;Jet OLEDB:Database Locking Mode=0;Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1;Jet OLEDB:New Database Password=\"\";Jet OLEDB:Create System Database=False;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False";
			RegistryKey regKey = Registry.LocalMachine.OpenSubKey("SOFTWARE\\Microsoft\\.NETFramework\\AssemblyFolders\\C1StudioASP");
			// Reads the key's default (unnamed) value, which is expected to be a folder path.
			string dbPath = (String)regKey.GetValue(null);
			regKey.Close();
			int lastSlash = dbPath.LastIndexOf("\\");
			// Keeps everything before the last backslash and appends the common folder, so
			// "C:\X\bin" becomes "C:\X\common\WebGridDemo.mdb".
			dbPath = dbPath.Substring(0,lastSlash) + "\\common\\WebGridDemo.mdb";
			System.Data.OleDb.OleDbConnection con = new System.Data.OleDb.OleDbConnection(connStr + ";Data Source=" + dbPath);

			return con;
		}

		#region Web Form Designer generated code
		protected override void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			// InitializeComponent runs before base.OnInit, so the Load and grid handlers are
			// attached before those events fire.
			base.OnInit(e);
		}
		
		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			this.C1WebGrid1.ItemCreated += new C1.Web.C1WebGrid.C1ItemEventHandler(this.C1WebGrid1_ItemCreated);
			this.C1WebGrid1.ItemDataBound += new C1.Web.C1WebGrid.C1ItemEventHandler(this.C1WebGrid1_ItemDataBound);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		private void C1WebGrid1_ItemCreated(object sender, C1.Web.C1WebGrid.C1ItemEventArgs e)
		{
			switch (e.Item.ItemType)
			{
				case C1.Web.C1WebGrid.C1ListItemType.Header:
					e.Item.BackColor = Color.Brown;
					for (int i = 0; i < e.Item.Cells.Count; i++)
					{
						// The first two header cells get white text and every later cell gets
						// yellow.
						if (i < 2)
							e.Item.Cells[i].ForeColor = Color.White; 
						else
							e.Item.Cells[i].ForeColor = Color.Yellow; 
					}
					break;
				case C1.Web.C1WebGrid.C1ListItemType.Item :
				case C1.Web.C1WebGrid.C1ListItemType.AlternatingItem :
					// Only the first cell of each data row gets the light background.
					e.Item.Cells[0].BackColor = Color.AliceBlue;
					break;
			}
		}

		private void C1WebGrid1_ItemDataBound(object sender, C1.Web.C1WebGrid.C1ItemEventArgs e)
		{
			// Index 2 is UnitPrice in the query's column order. The bound text is parsed and
			// reformatted as currency in the current culture, so "12.5" shows as "$12.50" under
			// en-US.
			if(e.Item.ItemType == C1.Web.C1WebGrid.C1ListItemType.Item || e.Item.ItemType == C1.Web.C1WebGrid.C1ListItemType.AlternatingItem )
				e.Item.Cells[2].Text = String.Format("{0:c}",Convert.ToDouble(e.Item.Cells[2].Text));
		}
	}
}
