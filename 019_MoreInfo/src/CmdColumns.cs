using System;
using System.Data;
using System.ComponentModel;
using System.Web;
using System.Web.SessionState;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.HtmlControls;
using System.Data.OleDb;
using C1.Web.C1WebGrid;

namespace MoreInfo
{
	public class CmdColumns : System.Web.UI.Page
	{
		protected System.Web.UI.WebControls.Label MoreInfoC1;
		protected System.Web.UI.HtmlControls.HtmlForm Form1;
		protected C1WebGrid C1WebGrid1;

		private void Page_Load(object sender, System.EventArgs e)
		{
			// Query and bind only on the first request. Postbacks do not rebind the grid here.
			if (!this.Page.IsPostBack)
			{
				// make a database connection
				OleDbConnection myConnection = getConnection();

				// get the database and structure the data, in this case Employees
				string strSQL = "SELECT employeeid, firstname, lastname FROM Employees";

				// open the query to the connection to the database
				OleDbDataAdapter myAdapter = new OleDbDataAdapter(strSQL, myConnection);

				// set up a place for the data
				DataSet myDataSet = new DataSet();

				// pull the data
				myAdapter.Fill(myDataSet,"MyTable");

				// close connection
				myConnection.Close();

				// populate table
				C1WebGrid1.DataSource = myDataSet.Tables["MyTable"];
				C1WebGrid1.DataBind();
			}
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
			this.C1WebGrid1.ItemCommand += new C1.Web.C1WebGrid.C1CommandEventHandler(this.C1WebGrid1_ItemCommand);
			this.Load += new System.EventHandler(this.Page_Load);
		}
		#endregion

		private void btnLoad_Click(object sender, System.EventArgs e)
		{
		}

		/// <summary>
		/// The reader must be positioned on a row with lastname, firstname, title and notes
		/// columns. The output is HTML markup for the label, with the column values encoded.
		/// </summary>
		private string BuildMoreInfoText(OleDbDataReader dr)
		{
			System.Text.StringBuilder buf = new System.Text.StringBuilder();

			buf.Append("<b>");
			buf.Append(Server.HtmlEncode(dr["lastname"] + ", " + dr["firstname"]));
			buf.Append("</b>");
			buf.Append("<br>");
			buf.Append(Server.HtmlEncode(dr["title"].ToString()) + "<hr>");
			buf.Append("<small>");
			buf.Append(Server.HtmlEncode(dr["notes"].ToString()));
			buf.Append("</small>");

			return buf.ToString();
		}


		private void C1WebGrid1_ItemCommand(object source, C1.Web.C1WebGrid.C1CommandEventArgs e)
		{
			if (e.CommandName == "moreinfo") {
				// Highlight the row
				C1WebGrid1.SelectedIndex =  e.Item.ItemIndex;

				// pull the Employeeid from the datakeys
				int employeeId = (int)C1WebGrid1.DataKeys[ e.Item.ItemIndex];
			

				// make a database connection
				OleDbConnection myConnection = getConnection();
				
				// structure the query with the Employeeid
				string strSQL = "SELECT * FROM Employees WHERE employeeid = ?";

				// prepare the command for the query
				OleDbCommand myCommand = new OleDbCommand(strSQL, myConnection);
				// OLE DB parameters bind by position, so this parameter fills the single "?". The
				// name is not used for matching.
				myCommand.Parameters.Add("employeeid", OleDbType.Integer).Value = employeeId;

				// open the connection
				myConnection.Open( );
			
				try
				{
					// prepare the containter for the query results
					OleDbDataReader dr = myCommand.ExecuteReader( );

					// load the result set (none when the employee is no longer there)
					// and bind the MoreInfoC1 control to the results
					MoreInfoC1.Text = dr.Read() ? BuildMoreInfoText(dr) : "";
			
					// close the reader (container)
					dr.Close();
				}
				finally
				{
					// close off the connection
					myConnection.Close();
				}
			}
		}

		/// <summary>
		/// Returns an unopened connection, and the caller decides when to open and close it.
		/// </summary>
		private OleDbConnection getConnection() 
		{
			string str = @"Provider=Microsoft.Jet.OLEDB.4.0;Password=""""" + 
				";User ID=Admin;Mode=Share Deny None;" +
				"Extended Properties=\"\";" + 
				"Jet OLEDB:System database=\"\";" + 
				"Jet OLEDB:Registry Path=\"\";" +
				"Jet OLEDB:Database Password=\"\";" + 
				"Jet OLEDB:Engine Type=4;" +
				"Jet OLEDB:Database Locking Mode=0;" + 
				"Jet OLEDB:Global Partial Bulk Ops=2;" +
				"Jet OLEDB:Global Bulk Transactions=1;" + 
				"Jet OLEDB:New Database Password=\"\";" +
				"Jet OLEDB:Create System Database=False;" + 
				"Jet OLEDB:Encrypt Database=False;" +
				"Jet OLEDB:Don't Copy Locale on Compact=False;" + 
				"Jet OLEDB:Compact Without Replica Repair=False;" +
				"Jet OLEDB:SFP=False";
			
			//get the directory where the runtime is installed
			Microsoft.Win32.RegistryKey rk = 
				Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\\Microsoft\\.NETFramework\\AssemblyFolders\\C1StudioASP");
			// OpenSubKey returns null when the key is absent, and this line then throws.
			string dir = (string)rk.GetValue(null);
			rk.Close();

			// find the last slash 
			// and re-create path to the demo database
			int i  = dir.LastIndexOf("\\");
			// The registry folder loses its last segment, so "C:\Suite\bin" becomes
			// "C:\Suite\common\WebGridDemo.mdb". With a trailing backslash, only that backslash is
			// cut. A path with no backslash gives -1, and Substring throws.
			dir = dir.Substring(0, i) + @"\common\WebGridDemo.mdb";
			
			return new OleDbConnection(str + ";Data Source=" + dir);
		}

	}
}
