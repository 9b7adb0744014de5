Imports System.Text
Imports System.Data
Imports System.Data.OleDb
Imports System.Web
Imports System.Web.UI

Namespace Booleans

	Public Class Arrays
		Inherits System.Web.UI.Page

		Protected Form1 As System.Web.UI.HtmlControls.HtmlForm
		Protected C1WebGrid1 As C1.Web.C1WebGrid.C1WebGrid

		''' <summary>
		''' With no Handles clause, this runs only when the page wires Page_Load by name.
		''' </summary>
		Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
			If (Not Page.IsPostBack) Then

				'SQL TO GET EMPLOYEES
				Dim employeeSQLstring As String = "SELECT employeeid, lastname, firstname, titleofcourtesy, title, reportsto As boss FROM Employees"

				'SQL TO GET TERRITORIES
				Dim sqlBuilder As New StringBuilder("")
				' The trailing spaces keep the appended fragments apart.
				sqlBuilder.Append("SELECT et.employeeid, t.territorydescription FROM EmployeeTerritories AS et ")
				sqlBuilder.Append("INNER JOIN Territories AS t ")
				sqlBuilder.Append("ON t.territoryid = et.territoryid")

				' create a string for the SQL query
				Dim territorySQLstring As String = sqlBuilder.ToString

				' create a DataSet DataTable to hold the employees and the territories
				Dim ds As New DataSet

				' create the OleDbConnection objects
				Dim conn As OleDbConnection = getConnection()

				' get the employees from the database and put in the employees DataTable
				Dim da As New OleDbDataAdapter(employeeSQLstring, conn)
				' Each Fill opens and closes the same connection on its own.
				da.Fill(ds, "EmployeesTable")

				' get the territories from the database and put in the territories DataTable
				da = New OleDbDataAdapter(territorySQLstring, conn)
				da.Fill(ds, "TerritoriesTable")

				' get a reference to the DataTable Columns you want to make the
				' link for the DataRelation
				Dim parentColumn As DataColumn = ds.Tables("EmployeesTable").Columns("employeeid")
				' Both columns must have the same data type, or the relation cannot be created.
				Dim childColumn As DataColumn = ds.Tables("TerritoriesTable").Columns("employeeid")

				' create a DataRelation between the EmployeesTable and the TerritoriesTable
				Dim relation As New DataRelation("EmployeesAndTerritories", parentColumn, childColumn)

				' add the DataRelation to the DataSet Relations collection
				ds.Relations.Add(relation)

				' databind the C1WebGrid to the DataSet EmployeesTable
				C1WebGrid1.DataSource = ds.Tables("EmployeesTable")
				' The grid binds through the table's default view, so each row arrives as a
				' DataRowView.
				C1WebGrid1.DataBind()

			End If
		End Sub

		Overrides Protected Sub OnInit(ByVal e As EventArgs)
			'
			'CODEGEN: This call is required by the ASP.NET Web Form Designer.
			'
			InitializeComponent()
			MyBase.OnInit(e)
		End Sub

		'<summary>
		'Required method for Designer support - do not modify
		'the contents of this method with the code editor.
		'</summary>
		Private Sub InitializeComponent()

		End Sub


    ''' <summary>
    ''' Returns an empty list for an employee with no territories. The relation name must match the
    ''' one added in Page_Load.
    ''' </summary>
    Protected Function GetTerritories(ByVal drv As DataRowView) As ArrayList
      ' from the list of DataRowView objects, get all of the employee's territories
      ' and return them as an ArrayList
      ' We have all the valid info for the employee; Now get the territories
      ' get the DataRow object from the DataRowView object
      ' which represents the parent DataTable row
      Dim dr As DataRow = drv.Row

      ' get the child row(s) and put them in the DataRow array
      Dim drArr() As DataRow = dr.GetChildRows("EmployeesAndTerritories")

      ' loop through the array and put the child rows' territory names in an
      ' ArrayList to create the string for the territory property
      Dim myTerritories As ArrayList = New ArrayList()

      Dim row As DataRow
      For Each row In drArr
        ' Values are added as stored, so a null description goes in as DBNull.Value.
        myTerritories.Add(row("territorydescription"))
      Next

      Return myTerritories
    End Function ' GetTerritories

		Protected Function GetProperGifFile(ByVal bossID As Object) As String

			' Like HasBoss, the argument must not be Nothing.
			If (Not bossID.Equals(DBNull.Value)) Then
				Return "checked.gif"
			Else
				Return "unchecked.gif"
			End If

		End Function

		Private Function getConnection() As System.Data.OleDb.OleDbConnection
			' set the OLE DB connection string
			Dim conString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Password="""";User ID=Admin;Mode=Share Deny None;Extended Properties="""";Jet OLEDB:System database="""";Jet OLEDB:Registry Path="""";Jet OLEDB:Database Password="""";Jet OLEDB:Engine Type=4;Jet OLEDB:Database Locking Mode=0;Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk Transactions=1;Jet OLEDB:New Database Password="""";Jet OLEDB:Create System Database=False;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=False"

			' set the path to the mdb file (in the common folder beside
			' the registered assembly folder)
			Dim key As Microsoft.Win32.RegistryKey
			key = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\.NETFramework\AssemblyFolders\C1StudioASP")
			Dim dataPath As String = CType(key.GetValue(Nothing), String)
			key.Close()
			Dim lastSlash As Integer = dataPath.LastIndexOf("\")
			dataPath = dataPath.Substring(0, lastSlash) & "\common\WebGridDemo.mdb"

			' return the connection
			Return New System.Data.OleDb.OleDbConnection(conString & ";" & "Data Source=" & dataPath)
		End Function

	End Class
End Namespace
