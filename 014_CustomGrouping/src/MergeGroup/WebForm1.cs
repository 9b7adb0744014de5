/*
 * Shows sales rows from an Access database file in a grid, and lets a radio list switch between a
 * plain list, a summary grouped view and a custom grouped view. On first load BindGrid fills a
 * DataSet and binds it. Each view change sets up grouping on the first column and the aggregate on
 * ProductSales, then rebinds. Two grid event handlers write the group header text, with a row
 * count, and the footer total, which they sum from the grouped rows' cell text.
 */
namespace MergeGroup
{
	using System;
	using System.ComponentModel;
	using System.Data;
	using System.Web;
	using System.Web.UI.WebControls;
	using System.Data.OleDb;
	using C1.Web.C1WebGrid;

	public class WebForm1 : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.RadioButtonList _rblView;
		protected C1.Web.C1WebGrid.C1WebGrid C1WebGrid1;


		#region Page Events
		private void Page_Load(object sender, System.EventArgs e)
		{
			// Data is only queried on the first request here, and the view change handler rebinds
			// on its own.
			if (!this.IsPostBack)
				BindGrid();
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
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{    
			this._rblView.SelectedIndexChanged += new System.EventHandler(this._rblView_SelectedIndexChanged);
			this.C1WebGrid1.GroupText += new C1.Web.C1WebGrid.C1GroupTextEventHandler(this.C1WebGrid1_GroupText);
			this.C1WebGrid1.GroupAggregate += new C1.Web.C1WebGrid.C1GroupAggregateEventHandler(this.C1WebGrid1_GroupAggregate);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		#endregion

		#region View Change Event
		private void _rblView_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			// Columns[0] is the column that each view groups on or ungroups.
			C1.Web.C1WebGrid.C1Column col = C1WebGrid1.Columns[0];

			switch (_rblView.SelectedItem.Text)
			{
				case "Traditional":
					col.Visible = true;
					col.RowMerge = RowMergeEnum.None;
					col.GroupInfo.Position = GroupPositionEnum.None;
					break;
				case "Summary":
					col.Visible = false;
					col.RowMerge = RowMergeEnum.None;
					col.GroupInfo.Position = GroupPositionEnum.Header;
					// {0} takes the group's value, so a group "Beverages" shows "Total for
					// <i>Beverages</i>".
					col.GroupInfo.HeaderText = "Total for <i>{0}</i>";
					col.GroupInfo.FooterText = "";
					C1WebGrid1.GroupIndent = new Unit("15px");
					col = C1WebGrid1.Columns.ColumnByName("ProductSales");
					col.Aggregate = AggregateEnum.Sum;
					break;
				case "Custom":
					col.Visible = false;
					col.RowMerge = RowMergeEnum.None;
					col.GroupInfo.Position = GroupPositionEnum.FooterInHeader;
					// These texts are overwritten, because C1WebGrid1_GroupText sets e.Text for
					// header and footer items.
					col.GroupInfo.HeaderText = "Custom";
					col.GroupInfo.FooterText = "Custom";
					col = C1WebGrid1.Columns.ColumnByName("ProductSales");
					col.Aggregate = AggregateEnum.Custom;
					C1WebGrid1.GroupIndent = new Unit("15px");
					break;
			}
			// The grid is rebound after the column settings change so that the new grouping shows.
			BindGrid();
		}
		#endregion


		private void BindGrid()
		{
			OleDbConnection connection = getConnection();
			// Sorting by CategoryName first keeps each category's rows next to each other, so
			// grouping on that column forms one group per category.
			string sql = "SELECT CategoryName, ProductName, ProductSales FROM [Sales by Category] ORDER BY CategoryName, ProductName, ProductSales DESC";
			OleDbDataAdapter da = new OleDbDataAdapter(sql, connection);
			DataSet ds = new DataSet();  
			da.Fill(ds, "MyTable");

			C1WebGrid1.DataSource = ds.Tables["MyTable"].DefaultView;
			C1WebGrid1.DataBind();
		}
		
		// Figure out the path for the database
		private OleDbConnection getConnection()
		{
			string connStr = @"Provider=Microsoft.Jet.OLEDB.4.0;Password="""";User ID=Admin;Mode=Share Deny None;Extended Properties="""";"
				+ @"Jet OLEDB:System database="""";Jet OLEDB:Registry Path="""";Jet OLEDB:Database Password="""";"
				+ @"Jet OLEDB:Engine Type=4;Jet OLEDB:Database Locking Mode=0;Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1;"
				+ @"Jet OLEDB:New Database Password="""";Jet OLEDB:Create System Database=False;Jet OLEDB:Encrypt Database=False;"
				+ @"Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False";

			Microsoft.Win32.RegistryKey c1studio_folder = 
				Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\.NETFramework\AssemblyFolders\C1StudioASP");
			// GetValue(null) reads the key's default value, which is the folder path.
			string folderPath = (string)c1studio_folder.GetValue(null);
			c1studio_folder.Close();
			// The last path segment is dropped and common\WebGridDemo.mdb is appended, so
			// "C:\X\bin" becomes "C:\X\common\WebGridDemo.mdb".
			int lastSlash = folderPath.LastIndexOf(@"\");
			string dbPath = folderPath.Substring(0, lastSlash) + @"\common\WebGridDemo.mdb";
			return new OleDbConnection(connStr +";Data Source=" + dbPath);    
		}

		#region Custom GroupText and Agg Events

		private void C1WebGrid1_GroupText(object sender, C1.Web.C1WebGrid.C1GroupTextEventArgs e)
		{
			switch (e.ItemType)
			{
				case C1.Web.C1WebGrid.C1ListItemType.GroupHeader:
					// The count is inclusive, so items 4 to 9 give "(6)".
					e.Text = String.Format("Category: {0} ({1})", e.GroupText, e.EndItemIndex - e.StartItemIndex + 1);
					break;
				case C1.Web.C1WebGrid.C1ListItemType.GroupFooter:
					e.Text = "Total Sales: ";
					break;
			}
		}

		private void C1WebGrid1_GroupAggregate(object sender, C1.Web.C1WebGrid.C1GroupTextEventArgs e)
		{
			if (e.ItemType == C1.Web.C1WebGrid.C1ListItemType.GroupFooter)
			{
				double total = 0;
				C1GridItem itm;
				string val = "";
				// The start and end indexes are inclusive positions in the grid's Items.
				for(int i = e.StartItemIndex; i <= e.EndItemIndex; i++)
				{  
					itm = C1WebGrid1.Items[i];
					// Cells[2] holds ProductSales as formatted text, and Substring(1) drops its
					// first character (the currency symbol), so "$12.50" becomes "12.50" before it
					// is parsed.
					val = (itm.Cells[2].Text).Substring(1);
					double value = Convert.ToDouble(val);
					total += value;
				}
				// The sum is shown as currency in the current culture, which matches the cell
				// format parsed above.
				e.Text = String.Format(System.Globalization.CultureInfo.CurrentCulture, "{0:C}", total);
			}
		}
		#endregion
	}
}
