using System;
using System.Data.OleDb;
using Microsoft.Win32;
using System.Drawing;
using System.Web;
using System.Web.UI.WebControls;

using C1.Web.C1WebGrid;

using System.Web.UI;
using System.Data;
using System.ComponentModel;




namespace Sorting
{
	/// <summary>
	/// Summary description for WebForm1.
	/// </summary>
	public class WebForm1 : System.Web.UI.Page
	{
		protected System.Web.UI.HtmlControls.HtmlForm Form1;

		protected C1.Web.C1WebGrid.C1WebGrid C1WebGrid1;

		private void Page_Load(object sender, System.EventArgs e)
		{
			// The database is read only on the first request. Postbacks rebind from the DataSet
			// held in Session, or read it again when the session has lost it.
			if (!IsPostBack) 
			{
				DataFromSourceToMemory("MyDataSet");
				UpdateDataView();
			}
		}

		override protected void OnInit(EventArgs e)
		{
			//
			// CODEGEN: This call is required by the ASP.NET Web Form Designer.
			//
			InitializeComponent();
			base.OnInit(e);
		}

		private void InitializeComponent()
		{   
			this.C1WebGrid1.PageIndexChanged += new C1.Web.C1WebGrid.C1PageChangedEventHandler(this.C1WebGrid1_PageIndexChanged);
			this.C1WebGrid1.ItemCreated += new C1.Web.C1WebGrid.C1ItemEventHandler(this.C1WebGrid1_ItemCreated);
			this.C1WebGrid1.SortCommand += new C1.Web.C1WebGrid.C1SortCommandEventHandler(this.C1WebGrid1_SortCommand);
			this.Load += new System.EventHandler(this.Page_Load);

		}

		#region Sorting

		private void C1WebGrid1_PageIndexChanged(object sender, C1.Web.C1WebGrid.C1PageChangedEventArgs e)
		{
			// The new page index must be set before rebinding, or the old page is rendered.
			C1WebGrid1.CurrentPageIndex = e.NewPageIndex;
			UpdateDataView();
		}

		private void C1WebGrid1_SortCommand(object sender, C1.Web.C1WebGrid.C1SortCommandEventArgs e)
		{
			// Perform all tasks associated with sorting
			ProcessSortExpression(e.SortExpression);
			// The sort is rebuilt from ViewState and the current page index is kept.
			UpdateDataView();
		}

		private void C1WebGrid1_ItemCreated(object sender, C1.Web.C1WebGrid.C1ItemEventArgs e)
		{
			// customization
			C1ListItemType itemType = e.Item.ItemType;
			if(itemType == C1ListItemType.Pager)
			{
				TableCell pagerCell = (TableCell)e.Item.Controls[0];
				// enclose all links within "[ ]"
				for(int index = 0; index < pagerCell.Controls.Count; index+=2)
				{
					Control control = pagerCell.Controls[index];
					if (control is LinkButton)
					{
						LinkButton anchor = (LinkButton)control;
						anchor.Text = "[ " + anchor.Text + " ]";
					}
					else
					{
						Label label = (Label)control;
						label.Text = "Page " + label.Text;
					}
				}
			}

			if(itemType == C1ListItemType.Header)
			{
				// This assumes the header row has one cell per grid column, in the same order.
				for(int i = 0; i < C1WebGrid1.Columns.Count; i++)
				{
					TableCell cell = e.Item.Cells[i];
					// applying the ToolTip only for gridview fields which support it 
					if (C1WebGrid1.Columns[i].SortExpression != "")
						cell.ToolTip = "Sort by: " + C1WebGrid1.Columns[i].SortExpression;
			
					// This replaces the "Sort by" tooltip with the full current expression, for
					// example "productname desc".
					if (IsSortedByThisField(C1WebGrid1.Columns[i].SortExpression))
					{
						cell.ToolTip = "Sorted by: " + ViewState["CurrentSortExpression"];
						Label direction = new Label();
						direction.Font.Name = "webdings";
						direction.Font.Size = FontUnit.XSmall;
						direction.Text = GetOrderSymbol();
						cell.Controls.Add(direction);
					}
				}
			}
		}

		protected void ProcessSortExpression(string strNewSortExpr)
		{
			// Function parses the sort expression and updates view state

			string strPrevSortFields = (string)ViewState["SortingFields"];	// previous used sort fields
			string strPrevSortOrders = (string)ViewState["SortingOrders"];	// previous used sort orders

			string[] strSortExprAll;
			string strSortExprColumn;
			char[] charToTrim = {','};

			string strNewSortFields = "";	// sort fields will be sorted in strNewSortFields expression
			string strNewSortOrders = "";	// sort fields orders in strNewSortOrders expression
			int currentItem, iItemAsc;
			string[] strPrevSortOrderArr;
			int idx;

			strSortExprAll = strNewSortExpr.Split(charToTrim);
			// The raw expression is kept unchanged so that IsSortedByThisField can compare it
			// exactly with a column's SortExpression.
			ViewState["ColumnSortExpression"] = strNewSortExpr;

			// parse sorting expression for separate columns in case of multiple sorting fields
			for(idx = 0; idx < strSortExprAll.Length; idx++)
			{
				// Fields are stored in lower case, so " DESC" also matches below.
				strSortExprColumn = strSortExprAll[idx].ToLower().Trim();

				// determine order based on sort expression for separate field
				if(strSortExprColumn.EndsWith(" desc"))
				{
					strNewSortOrders = strNewSortOrders + "desc,";
					iItemAsc = strSortExprColumn.LastIndexOf(" desc");
					strNewSortFields = strNewSortFields + strSortExprColumn.Substring(0, iItemAsc).Trim() + ",";
					continue;
				}
				strNewSortOrders = strNewSortOrders + "asc,";
				try
				{
					// With no " asc" suffix, LastIndexOf returns -1 and Substring throws. The
					// catch then adds the whole column name, which defaults to ascending.
					iItemAsc = strSortExprColumn.LastIndexOf(" asc");
					strNewSortFields = strNewSortFields + strSortExprColumn.Substring(0, iItemAsc).Trim() + ",";
					continue;
				}
				catch 
				{
					strNewSortFields = strNewSortFields + strSortExprColumn + ",";	
				}
	
			}
			strNewSortFields = strNewSortFields.Trim(charToTrim);
			strNewSortOrders = strNewSortOrders.Trim(charToTrim);

			// When the same fields are sorted again, each stored order is flipped, and the orders
			// parsed from the new expression are discarded. For example, stored "unitprice"/"asc"
			// becomes "desc" on the second click. On the first sort the stored fields are null, so
			// the new orders are kept.
			if(strPrevSortFields == strNewSortFields && strPrevSortOrders != "")
			{
				// invert the previous sort orders if strSortExpression expression is same as previous
				strPrevSortOrderArr = strPrevSortOrders.Split(charToTrim);
				
				strNewSortOrders = "";
				for(currentItem = 0; currentItem < strPrevSortOrderArr.Length; currentItem ++)
					if(strPrevSortOrderArr[currentItem] == "desc")
						strNewSortOrders = strNewSortOrders + "asc,";
					else
						strNewSortOrders = strNewSortOrders + "desc,";
				strNewSortOrders = strNewSortOrders.Trim(charToTrim);
			}

			ViewState["SortingFields"] = strNewSortFields;
			ViewState["SortingOrders"] = strNewSortOrders;
		}

		protected string PrepareSortExpression()
		{
			string strNewSortExpr = "";

			string strSortFields = (string)ViewState["SortingFields"];
			string strSortOrders = (string)ViewState["SortingOrders"];

			// Before any sort, both ViewState entries are null and Split throws. The expression
			// then stays "", and the view keeps its default order.
			try
			{
				// parse the sort fields, sort orders strings and place into arrays
				// then prepare expression 
				char[] charToTrim = {','};
				string[] strSortFieldsArr = strSortFields.Split(charToTrim);
				string[] strSortOrderArr = strSortOrders.Split(charToTrim);

				for(int currentItem = 0; currentItem < strSortFieldsArr.Length; currentItem ++)
					strNewSortExpr = strNewSortExpr + strSortFieldsArr[currentItem] + " " +
						strSortOrderArr[currentItem] + ",";

				strNewSortExpr = strNewSortExpr.Trim(charToTrim);
			}
				// if the sort fields or orders are missing, the expression is
				// left as built so far
			catch{}

			// Save the new sort expression which contains fields and orders. Push it to the ViewState
			ViewState["CurrentSortExpression"] = strNewSortExpr;
			return strNewSortExpr;
		}

		protected bool IsSortedByThisField(string strSortExpression)
		{
			// Function determines whether the grid is currently sorted by strSortExpression

			string strPrevSortExpr = (string)ViewState["ColumnSortExpression"];
			
			if(strSortExpression == strPrevSortExpr)
				return true;
			else
				return false;
		}

		protected string GetOrderSymbol()
		{
			// Function provides correct Order Symbol
			string strSortOrders = (string)ViewState["SortingOrders"];
			// Only the first field's order decides the arrow. This is reached only after a sort
			// has stored SortingOrders.
			if(strSortOrders.StartsWith("desc"))
				return " 6";
			return " 5";
		}

		#endregion

		#region DataAccess

		protected void DataFromSourceToMemory(string strDataSessionName)
		{
			DataSet myDataSet = PhysicalDataRead();
			Session[strDataSessionName] = myDataSet;
		}

		protected DataSet PhysicalDataRead()
		{
			string sqlCmd = "SELECT productid, productname, unitprice, unitsinstock FROM Products";
			OleDbDataAdapter myAdapter = new OleDbDataAdapter(sqlCmd, getConnectionString());
			DataSet myDataSet = new DataSet();
			myAdapter.Fill(myDataSet, "MyList");
			return(myDataSet);
		}

		private void UpdateDataView()
		{
			// The key must match the one passed in Page_Load, and the table name must match the
			// one used in Fill.
			DataSet myDataSet = (DataSet)Session["MyDataSet"];
			// An expired session holds no copy: read the database again.
			if (myDataSet == null)
			{
				DataFromSourceToMemory("MyDataSet");
				myDataSet = (DataSet)Session["MyDataSet"];
			}
			DataView dataView = myDataSet.Tables["MyList"].DefaultView;
			dataView.Sort = PrepareSortExpression();
			C1WebGrid1.DataSource = dataView;
			C1WebGrid1.DataBind();
		}

		/// <summary>
		/// Returns the OLEDB connection string for OLEDB connection
		/// </summary>
		private string  getConnectionString()
		{
			//locate the demo database through the registry
			string connectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Password=\"\";User ID=Admin;Mode=Share Deny None;Extended Properties=\"\";Jet OLEDB:System database=\"\";Jet OLEDB:Registry Path=\"\";Jet OLEDB:Database Password=\"\";Jet OLEDB:Engine Type=4;Jet OLEDB:Database Locking Mode=0;Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1;Jet OLEDB:New Database Password=\"\";Jet OLEDB:Create System Database=False;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False";
			RegistryKey prodKey=Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\.NETFramework\AssemblyFolders\C1StudioASP");
			// The key's default value is a path. Its last segment is dropped and
			// common\WebGridDemo.mdb is appended, so "A\B\bin" becomes
			// "A\B\common\WebGridDemo.mdb".
			string sourcePath = (string)prodKey.GetValue(null);
			prodKey.Close();
			int iPos = sourcePath.LastIndexOf("\\");
			sourcePath = sourcePath.Substring(0, iPos) + "\\common\\WebGridDemo.mdb";
			return connectionString + ";Data Source=" + sourcePath;
		}
		#endregion

	}
}
