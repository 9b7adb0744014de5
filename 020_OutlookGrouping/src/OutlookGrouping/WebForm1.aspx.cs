/*
 * Shows up to 100 order rows from a Jet database in a grid that can be grouped, reordered and
 * sorted, reloading the data whenever one of those grid events fires. The first request binds
 * directly; on later postbacks only the grid event handlers bind. Each bind opens a database whose
 * path comes from a registry value, fills a new DataSet and binds its default view.
 */
namespace OutlookGrouping
{
	using System;
	using System.ComponentModel;
	using System.Data;
	using System.Data.OleDb;
	using System.Drawing;
	using System.Web;
	using System.Web.SessionState;
	using System.Web.UI;
	using System.Web.UI.WebControls;
	using System.Web.UI.HtmlControls;
	using Microsoft.Win32;
	using C1.Web.C1WebGrid;
		
	public class WebForm1 : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label Label2;
		protected System.Web.UI.WebControls.TextBox txtConn;
		protected System.Web.UI.WebControls.Label Label3;
		protected System.Web.UI.WebControls.TextBox txtCommand;
		protected C1.Web.C1WebGrid.C1WebGrid C1WebGrid1;
	
		private void Page_Load(object sender, System.EventArgs e)
		{
			// On postbacks nothing is bound here; the grid event handlers rebind instead.
			if (!this.Page.IsPostBack)
				BindData();
		}

		private void BindData()
		{
			OleDbConnection MyConnection = getConnection();
			// Rows are ordered by ShipCountry, then CustomerID, and capped at 100.
			string MyCommandText = "SELECT TOP 100 CustomerID, EmployeeID, OrderID, ShipCity, ShipCountry, ShipRegion, ShipVia FROM Orders ORDER BY ShipCountry, CustomerID";
			OleDbDataAdapter MyDataAdapter = new OleDbDataAdapter(MyCommandText, MyConnection);
		
			//--------- Database Preparation ------------------------------------
			DataSet ds = new DataSet();
			// Fill opens the closed connection and closes it again afterwards, so no explicit Open
			// or Close is needed.
			MyDataAdapter.Fill(ds, "MyTable");
			C1WebGrid1.DataSource = ds.Tables["MyTable"].DefaultView;
			C1WebGrid1.DataBind();
		}

		private OleDbConnection getConnection()
		{
			string ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" + 
				"Password=\"\";User ID=Admin;Mode=Share Deny None;" + 
				"Extended Properties=\"\";Jet OLEDB:System database=\"\";" + 
				"Jet OLEDB:Registry Path=\"\";" + 
				"Jet OLEDB:Database Password=\"\";Jet OLEDB:Engine Type=4;" + 
				"Jet OLEDB:Database Locking Mode=0;Jet OLEDB:Global Partial Bulk Ops=2;" + 
				"Jet OLEDB:Global Bulk Transactions=1;Jet OLEDB:New Database Password=\"\";" + 
				"Jet OLEDB:Create System Database=False;Jet OLEDB:Encrypt Database=False;" + 
				"Jet OLEDB:Don't Copy Locale on Compact=False;" + 
				"Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False";
			// OpenSubKey returns null when the key is absent, and the next line then throws;
			// GetValue(null) reads the key's default value.
			RegistryKey rKey = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\.NETFramework\AssemblyFolders\C1StudioASP");
			string dbPath = (string)rKey.GetValue(null);
			rKey.Close();
			
			// Drops the last path segment: "C:\A\bin" keeps "C:\A" and becomes
			// "C:\A\common\WebGridDemo.mdb". With no backslash, LastIndexOf gives -1 and Substring
			// throws.
			int lastSlash = dbPath.LastIndexOf(@"\");
			dbPath = dbPath.Substring(0, lastSlash) + @"\common\WebGridDemo.mdb";
			return new OleDbConnection(ConnectionString + ";Data Source=" + dbPath);
		}
		
		#region Web Form Designer generated code
		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}
		
		/// <summary>
		///		Required method for Designer support - do not modify
		///		the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{    
			this.C1WebGrid1.GroupColumnMoved += new C1.Web.C1WebGrid.C1GroupColMoveEventHandler(this.C1WebGrid1_GroupColumnMoved);
			this.C1WebGrid1.ColumnMoved += new C1.Web.C1WebGrid.C1ColMoveEventHandler(this.C1WebGrid1_ColumnMoved);
			this.C1WebGrid1.SortCommand += new C1.Web.C1WebGrid.C1SortCommandEventHandler(this.C1WebGrid1_SortCommand);
			this.Load += new System.EventHandler(this.Page_Load);

		}
		#endregion

		private void C1WebGrid1_GroupColumnMoved(object source, C1.Web.C1WebGrid.C1GroupColMoveEventArgs e)
		{
			// For any group change except GroupMoveEnum.Move, the column's group header takes the
			// grid's grouping back color with black text.
			if(e.GroupMove != GroupMoveEnum.Move)
			{
				e.Column.GroupInfo.HeaderStyle.BackColor = C1WebGrid1.GroupingStyle.BackColor;
				e.Column.GroupInfo.HeaderStyle.ForeColor = Color.Black;
			}
			// Rebinds so the grid renders its new grouping from freshly loaded rows.
			BindData();
		}

		private void C1WebGrid1_ColumnMoved(object source, C1.Web.C1WebGrid.C1ColMoveEventArgs e)
		{
			BindData();
		}

		private void C1WebGrid1_SortCommand(object sender, C1.Web.C1WebGrid.C1SortCommandEventArgs e)
		{
			BindData();
		}
	}
}
