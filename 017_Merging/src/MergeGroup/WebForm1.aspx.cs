/*
 * Shows product sales by category in a grid, and lets a radio list switch how the category column
 * is shown. OnInit builds the OLE DB command, connection, adapter and typed dataset on every
 * request. The first load fills the dataset and binds the grid. A postback rebinds only through
 * the radio list's selection handler, which first changes the category column and then refills and
 * rebinds. The `_rblView` property moves that handler whenever the control reference is assigned.
 */
namespace Merging.MergeGroup
{
    using C1.Web.C1WebGrid;
    using System;
    using System.Data.Common;
    using System.Data.OleDb;
    using System.Runtime.CompilerServices;
    using System.Web;
    using System.Web.SessionState;
    using System.Web.UI;
    using System.Web.UI.WebControls;

    public class WebForm1 : Page
    {
        [AccessedThroughProperty("DataSet11")]
        private DataSet1 _DataSet11;
        [AccessedThroughProperty("_rblView")]
        private RadioButtonList __rblView;
        protected C1WebGrid C1WebGrid1;
        protected OleDbCommand oleDbSelectCommand1;
        protected OleDbConnection oleDbConnection1;
        protected OleDbDataAdapter oleDbDataAdapter1;

        public WebForm1()
        {
            this.Load += new EventHandler(this.Page_Load);
        }

        private void _rblView_SelectedIndexChanged(object sender, EventArgs e)
        {
            // Column 0 is taken to be the category column. The mode is chosen by the selected
            // item's display text.
            C1Column categoryColumn = this.C1WebGrid1.Columns[0];
            string type = this._rblView.SelectedItem.Text;
            // Text matching none of the four modes leaves the column unchanged, but the grid is
            // still rebound below.
            if (type == "Traditional")
            {
                categoryColumn.Visible = true;
                categoryColumn.RowMerge = RowMergeEnum.None;
                categoryColumn.GroupInfo.Position = GroupPositionEnum.None;
            }
            else if (type == "Merged")
            {
                categoryColumn.Visible = true;
                categoryColumn.RowMerge = RowMergeEnum.Free;
                categoryColumn.GroupInfo.Position = GroupPositionEnum.None;
            }
            else if (type == "Grouped")
            {
                categoryColumn.Visible = true;
                categoryColumn.RowMerge = RowMergeEnum.Free;
                categoryColumn.GroupInfo.Position = GroupPositionEnum.Header;
                // GroupIndent is set only in the grouped modes and is never reset. After Grouped
                // or Summary, going back to Traditional keeps the 15px indent.
                this.C1WebGrid1.GroupIndent = new Unit("15px");
            }
            else if (type == "Summary")
            {
                // Summary hides the column but keeps header grouping, so each category name
                // appears only in its group header.
                categoryColumn.Visible = false;
                categoryColumn.RowMerge = RowMergeEnum.None;
                categoryColumn.GroupInfo.Position = GroupPositionEnum.Header;
                this.C1WebGrid1.GroupIndent = new Unit("15px");
            }
            this.BindGrid();
        }

        private void BindGrid()
        {
            // The dataset is recreated in OnInit on each request, so Fill loads into an empty
            // dataset rather than appending to earlier rows.
            this.oleDbDataAdapter1.Fill(this.DataSet11);
            this.C1WebGrid1.DataBind();
        }

        /// <summary>
        /// The query sorts by CategoryName first, so each category's rows are adjacent, which the
        /// merged and grouped views rely on. The table mapping stores the adapter's default "Table"
        /// as "Sales by Category".
        /// </summary>
        private void InitializeComponent()
        {
            this.oleDbSelectCommand1 = new OleDbCommand();
            this.oleDbConnection1 = new OleDbConnection();
            this.oleDbDataAdapter1 = new OleDbDataAdapter();
            this.DataSet11 = new DataSet1();
            this.DataSet11.BeginInit();
            this.oleDbSelectCommand1.CommandText = "SELECT CategoryName, ProductName, ProductSales FROM [Sales by Category] ORDER BY CategoryName, ProductName, ProductSales DESC";
            this.oleDbSelectCommand1.Connection = this.oleDbConnection1;
            this.oleDbConnection1.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Password=\"\";User ID=Admin;Data Source=C:\\Program Files\\ComponentOne Studio.NET\\common\\WebGridDemo.mdb;Mode=Share Deny None;Extended Properties=\"\";Jet OLEDB:System database=\"\";Jet OLEDB:Registry Path=\"\";Jet OLEDB:Database Password=\"\";Jet OLEDB:Engine Type=4;Jet OLEDB:Database Locking Mode=0;Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1;Jet OLEDB:New Database Password=\"\";Jet OLEDB:Create System Database=False;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False";
            this.oleDbDataAdapter1.SelectCommand = this.oleDbSelectCommand1;
            this.oleDbDataAdapter1.TableMappings.AddRange(new DataTableMapping[] { new DataTableMapping("Table", "Sales by Category", new DataColumnMapping[] { 
            new DataColumnMapping("CategoryID", "CategoryID"), new DataColumnMapping("CategoryName", "CategoryName"), new DataColumnMapping("ProductName", "ProductName"), new DataColumnMapping("ProductSales", "ProductSales")})});
            this.DataSet11.DataSetName = "DataSet1";
            this.DataSet11.Locale = new System.Globalization.CultureInfo("en-US");
            this.DataSet11.Namespace = "http://www.tempuri.org/DataSet1.xsd";
            this.DataSet11.EndInit();
        }

        protected override void OnInit(EventArgs e)
        {
            // Building the data objects before base.OnInit ensures they exist by the time
            // Page_Load and the postback handlers run.
            this.InitializeComponent();
            base.OnInit(e);
        }

        private void Page_Load(object sender, EventArgs e)
        {
            // On a postback the grid is not rebound here; only a selection change rebinds it.
            if (!base.IsPostBack)
            {
                this.BindGrid();
            }
        }

        protected virtual DataSet1 DataSet11
        {
            get
            {
                return this._DataSet11;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                this._DataSet11 = value;
            }
        }

        protected virtual RadioButtonList _rblView
        {
            get
            {
                return this.__rblView;
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            set
            {
                // Detaching from the previous control first keeps the handler from being attached
                // twice.
                if (this.__rblView != null)
                {
                    this.__rblView.SelectedIndexChanged -= new EventHandler(this._rblView_SelectedIndexChanged);
                }
                this.__rblView = value;
                if (this.__rblView != null)
                {
                    this.__rblView.SelectedIndexChanged += new EventHandler(this._rblView_SelectedIndexChanged);
                }
            }
        }
    }
}
