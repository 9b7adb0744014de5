/*
 * Shows employee rows in a grid, lets one row at a time be edited with a title drop-down and a
 * hire-date calendar, and writes the edit back to the Employees table. The grid is bound on the
 * first request and after each grid event; every handler first changes grid state (page, edit row
 * or data) and then calls UpdateView, which re-queries the whole table and rebinds. ItemCreated
 * preselects the edit row's title from aTitleOfCourtesy. UpdateCommand reads the edit row's
 * controls into a parameterized UPDATE keyed by the grid's data key for that row.
 */
namespace Editing
{
	using System;
	using System.Data;
	using System.Text;
	using System.Web.UI;
	using System.Web.UI.HtmlControls;
	using System.Web.UI.WebControls;
	using C1.Web.C1WebGrid;
	using System.Data.OleDb;
	using Microsoft.Win32;

	/// <summary>
	/// Sometimes it is desirable to show extra content in grid items when in edit mode,
	/// for example image representation or additional information like hire date or
	/// country. This example demonstrats how to extend the edit mode in the WebGrid 
	/// by highlighting the edit row, show assocated images with a grid item or include 
	/// a Calendar control.
	/// </summary>
	public class EditWithImages : System.Web.UI.Page
	{
		protected C1.Web.C1WebGrid.C1WebGrid	C1WebGrid1;
		/// <summary>
		/// The drop-down's selected index is taken from a title's position in this array, so it
		/// lines up with ddTitles only if the drop-down lists these titles in this same order.
		/// </summary>
		protected string[] aTitleOfCourtesy		= { "Ms.", "Mr.", "Mrs.", "Dr." };

		#region Page init
		private void Page_Load(object sender, System.EventArgs e)
		{
			// On postbacks no bind happens here; rebinding is left to the event handlers, after
			// they have changed the page or edit index.
			if (!this.Page.IsPostBack)
				UpdateView();
		}

		protected override void OnInit(EventArgs e)
		{
			// Handlers are wired before base.OnInit runs, so Page_Load is attached before the Load
			// event fires.
			InitializeComponent();
			base.OnInit(e);
		}
	
		private void InitializeComponent()
		{
			this.C1WebGrid1.CancelCommand+=new C1.Web.C1WebGrid.C1CommandEventHandler(this.C1WebGrid1_CancelCommand);
			this.C1WebGrid1.PageIndexChanged+=new C1.Web.C1WebGrid.C1PageChangedEventHandler(this.C1WebGrid1_PageIndexChanged);
			this.C1WebGrid1.EditCommand+=new C1.Web.C1WebGrid.C1CommandEventHandler(this.C1WebGrid1_EditCommand);
			this.C1WebGrid1.ItemCreated += new C1.Web.C1WebGrid.C1ItemEventHandler(this.C1WebGrid1_ItemCreated);
			this.C1WebGrid1.UpdateCommand += new C1.Web.C1WebGrid.C1CommandEventHandler(this.C1WebGrid1_UpdateCommand);
			this.Load += new System.EventHandler(this.Page_Load);			
		}
		#endregion

		protected bool IsImageAvailable(string strLastName)
		{
			// For example, a last name of Lee maps to images\Lee.bmp under the application; the
			// name is used exactly as given.
			string	strImgPath = "images\\" + strLastName + ".bmp";
			
			// File.Exists returns false for a missing file instead of throwing, so a row without a
			// picture just reports no image.
			return System.IO.File.Exists(Server.MapPath(strImgPath));
		}

		protected DateTime IsHireDateAvailable(object o)
		{
			// A database null falls back to the current moment, so callers always get a DateTime;
			// any other value goes through Convert.ToDateTime.
			if (o is System.DBNull)
				return System.DateTime.Now;
			else
				return Convert.ToDateTime(o);
		}

		private void UpdateView()
		{
			// Every employee is loaded on each call; the grid pages over the full table rather
			// than the query selecting one page.
			string				strSQL = "SELECT employeeid, titleofcourtesy, firstname, lastname, " +
				"hiredate, title, notes, country FROM Employees";
		   
			OleDbConnection		objConn  = getConnection();
			OleDbDataAdapter	objDA = new OleDbDataAdapter(strSQL, objConn);
			DataSet				ds = new DataSet();
		   
			// Fill opens the closed connection itself and closes it again when done, so no
			// explicit Open or Close is needed here.
			objDA.Fill(ds, "MyTable");
			C1WebGrid1.DataSource = ds.Tables["MyTable"];
			C1WebGrid1.DataBind();
		}
		
		#region WebGrid Event handlers

		/// <summary>
		/// Cancels the edit mode of selcted item
		/// </summary>
		private void C1WebGrid1_CancelCommand(object source, C1CommandEventArgs e)
		{
			// -1 means no row is in edit mode, so the rebind renders every row as a normal item.
			C1WebGrid1.EditItemIndex = -1;
			UpdateView();
		}

		/// <summary>
		/// Set the edit mode of the WebGrid control and update the view.
		/// </summary>
		private void C1WebGrid1_EditCommand(object source, C1CommandEventArgs e)
		{
			// ItemIndex is the row's position on the current page, which is the index
			// EditItemIndex expects.
			C1WebGrid1.EditItemIndex = e.Item.ItemIndex;
			UpdateView();  
		}

		private void C1WebGrid1_PageIndexChanged(object sender, C1.Web.C1WebGrid.C1PageChangedEventArgs e)
		{
			C1WebGrid1.CurrentPageIndex=e.NewPageIndex;
			UpdateView();
		}

		/// <summary>
		///	In this event handler the selected drop-down list item indexes are determine according
		///	to the values of the database fields.
		/// </summary>
		private void C1WebGrid1_ItemCreated(object sender, C1.Web.C1WebGrid.C1ItemEventArgs e)
		{
			// DataItem can be null when items are created without a bind; the null check below
			// skips the selection in that case.
			DataRowView drv = (DataRowView)e.Item.DataItem;			

			// Handle the edit item row.
			if (e.Item.ItemType == C1.Web.C1WebGrid.C1ListItemType.EditItem)
			{
				DropDownList	dd = (DropDownList)e.Item.FindControl("ddTitles");

				// For example, a stored title of 'Mrs.' gives index 2 in aTitleOfCourtesy.
				if (drv != null)
					dd.SelectedIndex = Array.IndexOf(aTitleOfCourtesy, drv["titleofcourtesy"].ToString());
			}
		}

		/// <summary>
		/// Retrieve the data from control and update the oresponding item.
		/// </summary>
		private void C1WebGrid1_UpdateCommand(object source, C1CommandEventArgs e)
		{
			TextBox				txtPos = (TextBox)e.Item.FindControl("txtPosition");
			TextBox				txtCountry = (TextBox)e.Item.FindControl("txtCountry");
			TextBox				txtFName = (TextBox)e.Item.FindControl("txtFirstName");
			TextBox				txtLName = (TextBox)e.Item.FindControl("txtLastName");
			TextBox				txtNotes = (TextBox)e.Item.FindControl("txtNotes");
			Calendar			cHireDate = (Calendar)e.Item.FindControl("cHireDate");
			DropDownList		ddTitles = (DropDownList)e.Item.FindControl("ddTitles");
			
			StringBuilder		sbSQL = new StringBuilder("");
			
			sbSQL.Append("UPDATE Employees SET ");
			sbSQL.Append("title=@sPosition, country=@sCountry, titleofcourtesy=@sTitle, notes=@sNotes, ");
			sbSQL.Append("hiredate=@dHireDate, firstname=@sFirstName, lastname=@sLastName ");
			sbSQL.Append("WHERE employeeid=@nEmpID");

  			OleDbConnection		objConn  = getConnection();
			OleDbCommand		objCmd = new OleDbCommand(sbSQL.ToString(), objConn);
			OleDbParameter		paramPos = new OleDbParameter("@sPosition", OleDbType.VarChar, 30);
			OleDbParameter		paramCountry = new OleDbParameter("@sCountry", OleDbType.VarChar, 15);
			OleDbParameter		paramTitle = new OleDbParameter("@sTitle", OleDbType.VarChar, 25);
			OleDbParameter		paramNotes = new OleDbParameter("@sNotes", OleDbType.VarChar);
			OleDbParameter		paramDate = new OleDbParameter("@dHireDate", OleDbType.Date);
			OleDbParameter		paramFName = new OleDbParameter("@sFirstName", OleDbType.VarChar, 10);
			OleDbParameter		paramLName = new OleDbParameter("@sLastName", OleDbType.VarChar, 20);
			OleDbParameter		paramEmplID = new OleDbParameter("@nEmpID", SqlDbType.Int);			
			
			// OleDb binds parameters by position, not by name, so these Add calls must follow the
			// placeholder order in the SQL: position, country, title, notes, date, first name,
			// last name, id.
			paramPos.Direction = ParameterDirection.Input;
			paramPos.Value = txtPos.Text;
			objCmd.Parameters.Add(paramPos);
			
			paramCountry.Direction = ParameterDirection.Input;
			paramCountry.Value = txtCountry.Text;
			objCmd.Parameters.Add(paramCountry);

			paramTitle.Direction = ParameterDirection.Input;
			paramTitle.Value = ddTitles.SelectedItem.Text;
			objCmd.Parameters.Add(paramTitle);

			paramNotes.Direction = ParameterDirection.Input;
			paramNotes.Value = txtNotes.Text;
			objCmd.Parameters.Add(paramNotes);

			paramDate.Direction = ParameterDirection.Input;
			paramDate.Value = cHireDate.SelectedDate;
			objCmd.Parameters.Add(paramDate);

			paramFName.Direction = ParameterDirection.Input;
			paramFName.Value = txtFName.Text;
			objCmd.Parameters.Add(paramFName);
			
			paramLName.Direction = ParameterDirection.Input;
			paramLName.Value = txtLName.Text;
			objCmd.Parameters.Add(paramLName);

			paramEmplID.Direction = ParameterDirection.Input;
			// DataKeys is indexed by the row's position on the current page and yields the key the
			// grid stored for that row, which the WHERE clause compares with employeeid.
			paramEmplID.Value = C1WebGrid1.DataKeys[e.Item.ItemIndex];
			objCmd.Parameters.Add(paramEmplID);

			// The finally block closes the connection even if the UPDATE throws; the exception
			// still propagates, and the row then stays in edit mode.
			objConn.Open();
			try
			{
				objCmd.ExecuteNonQuery();
			}
			finally
			{
				objConn.Close();
			}
		
			// ... and return the editable item to normal mode.
			C1WebGrid1.EditItemIndex = -1;
			// Rebinding after the update shows the saved values, with the row back in normal mode.
			UpdateView();
		}
		#endregion

		/// <summary>
		/// Get the connection to the Access database.
		/// </summary>
		private OleDbConnection getConnection()
		{
			const string sJetConStr = "Provider=Microsoft.Jet.OLEDB.4.0;Password=\"\";User ID=Admin;Mode=Share Deny None;Extended Properties=\"\";Jet OLEDB:System database=\"\";Jet OLEDB:Registry Path=\"\";Jet OLEDB:Database Password=\"\";Jet OLEDB:Engine Type=4;Jet OLEDB:Database Locking Mode=0;Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1;Jet OLEDB:New Database Password=\"\";Jet OLEDB:Create System Database=False;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False" ; 
			RegistryKey key;
            string rootpath;
			// The database path comes from this key's default value: everything from the last
			// backslash on is dropped and \common\WebGridDemo.mdb is appended, so C:\A\B\bin
			// becomes C:\A\B\common\WebGridDemo.mdb.
			key = Registry.LocalMachine.OpenSubKey(@"SOFTWARE\Microsoft\.NETFramework\AssemblyFolders\C1StudioASP");
			rootpath = (string)key.GetValue(null);
			key.Close();
			int i = rootpath.LastIndexOf(@"\");
			rootpath = rootpath.Substring(0,i) + @"\common\WebGridDemo.mdb";

			// Each call returns a new, unopened connection; the caller decides when it is opened
			// and closed.
			return new OleDbConnection (sJetConStr + ";Data Source=" + rootpath) ; 
		}	
	}
}
