using System;
using System.Data.OleDb;
using System.Data;

using C1.Web.C1WebGrid;

namespace MoreInfo.MoreInfo
{
	public class CmdColumns : System.Web.UI.Page
	{
		private C1.Web.C1WebGrid.C1WebGrid _C1WebGrid1;
		protected System.Web.UI.WebControls.Label MoreInfoC1;
		protected System.Web.UI.HtmlControls.HtmlForm Form1;
	
		public CmdColumns()
		{
			Page.Load += new System.EventHandler(Page_Load);
		}

		protected virtual C1.Web.C1WebGrid.C1WebGrid C1WebGrid1
		{
			get { return _C1WebGrid1; }
			set
			{
				// The handler is moved from the old grid to the new one, so a grid that gets
				// replaced never fires ItemCommand into this page.
				if (_C1WebGrid1 != null)
					_C1WebGrid1.ItemCommand -= new C1.Web.C1WebGrid.C1CommandEventHandler(C1WebGrid1_ItemCommand);
				_C1WebGrid1 = value;
				if (_C1WebGrid1 != null)
					_C1WebGrid1.ItemCommand += new C1.Web.C1WebGrid.C1CommandEventHandler(C1WebGrid1_ItemCommand);
			}
		}

		private void Page_Load(object sender, System.EventArgs e)
		{
			// Put user code to initialize the page here
			if (!this.Page.IsPostBack)
			{
				OleDbConnection oConn = getConnection();
	
				OleDbDataAdapter oda;
				DataSet objDataSet;
				string strSQL = "SELECT employeeid, firstname, lastname FROM Employees";
				oda = new OleDbDataAdapter(strSQL, oConn);
				objDataSet = new DataSet();
				// Fill opens the closed connection itself and closes it again once it is done.
				oda.Fill(objDataSet, "MyTable");
				oConn.Close();

				C1WebGrid1.DataSource = objDataSet.Tables["MyTable"];
				C1WebGrid1.DataBind();
			}
		}

		#region Web Form Designer generated code
		protected override void OnInit(EventArgs e)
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
		}
		#endregion

		private void btnLoad_Click(System.Object sender, System.EventArgs e)
		{
		}

		/// <summary>
		/// Builds the HTML shown beside the grid: bold "lastname, firstname", then the title, a
		/// rule, and the notes in small type, each value encoded as text.
		/// </summary>
		private string BuildMoreInfoText(OleDbDataReader dr)
		{
			System.Text.StringBuilder sb = new System.Text.StringBuilder();
			sb.Append("<b>");
			sb.Append(Server.HtmlEncode(dr["lastname"] + ", " + dr["firstname"]));
			sb.Append("</b><br>");
			sb.Append(Server.HtmlEncode(dr["title"].ToString()) + "<hr>");
			sb.Append("<small>");
			sb.Append(Server.HtmlEncode(dr["notes"].ToString()));
			sb.Append("</small>");

			return sb.ToString();
		}

		private void C1WebGrid1_ItemCommand(object source, C1.Web.C1WebGrid.C1CommandEventArgs e)
		{
			if (e.CommandName == "moreinfo")
			{
				// Selecting the row before the lookup keeps the highlighted row in step with the
				// employee shown beside the grid.
				C1WebGrid1.SelectedIndex = e.Item.ItemIndex;

				OleDbCommand oCmd;
				OleDbConnection oConn;
				OleDbDataReader dr;

				// DataKeys is indexed by the row's position in the grid, so the key read here must
				// have been bound to employeeid for the query to find that employee.
				int id = Convert.ToInt32(C1WebGrid1.DataKeys[e.Item.ItemIndex]);
				oConn = getConnection();

				string strSQL = "SELECT * FROM Employees WHERE employeeid = " + id.ToString();
				oCmd = new OleDbCommand(strSQL, oConn);
				oConn.Open();
				try
				{
					dr = oCmd.ExecuteReader();
					// An employee that is no longer there shows nothing.
					MoreInfoC1.Text = dr.Read() ? BuildMoreInfoText(dr) : "";

					dr.Close();
				}
				finally
				{
					oConn.Close();
				}
			}
		}

		private OleDbConnection getConnection()
		{
			// Set up your OleDb connection to your data source
			string ConnectionString="Provider=Microsoft.Jet.OLEDB.4.0;Password=\"\";User ID=Admin;Mode=Share Deny None;Extended Properties=\"\";Jet OLEDB:System database=\"\";Jet OLEDB:Registry Path=\"\";Jet OLEDB:Database Password=\"\";Jet OLEDB:Engine Type=4;Jet OLEDB:Database Locking Mode=0;Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1;Jet OLEDB:New Database Password=\"\";Jet OLEDB:Create System Database=False;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False";
				
			string strFolder;
			int indx;
			Microsoft.Win32.RegistryKey regKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\.NETFramework\AssemblyFolders\C1StudioASP");
			strFolder=regKey.GetValue(null).ToString();
			regKey.Close();
			indx=strFolder.LastIndexOf("\\");
			// Drops the last path segment, so the database is looked for in a "common" folder
			// beside the one the registry value names rather than inside it.
			strFolder=strFolder.Substring(0, indx);
			strFolder=strFolder + @"\common\WebGridDemo.mdb";
	
			return new OleDbConnection(ConnectionString + ";Data Source=" + strFolder);
		}
	}
}
