Imports C1.Web.C1WebGrid

Namespace MergeGroup
''' <summary>
''' Page that loads invoice rows for two salespeople, ordered by year descending and then by
''' country, salesperson and order, and shows them in C1WebGrid2.
''' </summary>
Public Class WebForm1
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    Private Sub InitializeComponent()
        Me.oleDbConnection1 = New System.Data.OleDb.OleDbConnection
        Me.oleDbSelectCommand2 = New System.Data.OleDb.OleDbCommand
        Me.oleDbDataAdapter2 = New System.Data.OleDb.OleDbDataAdapter
        Me.DataSet12 = New DataSet1
        CType(Me.DataSet12, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'oleDbConnection1
        '
        Me.oleDbConnection1.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Password=" & Chr(34) & Chr(34) & ";User ID=Admin" & _
        ";Data Source=C:\Program Files\ComponentOne Studio.NET\common\WebGridDemo.mdb" & _
        ";Mode=Share Deny None;Extended Properties=" & Chr(34) & Chr(34) & ";Jet OLEDB:Syst" & _
        "em database=" & Chr(34) & Chr(34) & ";Jet OLEDB:Registry Path=" & Chr(34) & Chr(34) & ";Jet OLEDB:Da" & _
        "tabase Password=" & Chr(34) & Chr(34) & ";Jet OLEDB:Engine Type=4;Jet OLEDB:Data" & _
        "base Locking Mode=0;Jet OLEDB:Global Partial Bulk Ops=2;Jet OLEDB:Global Bulk T" & _
        "ransactions=1;Jet OLEDB:New Database Password=" & Chr(34) & Chr(34) & ";Jet OLEDB:Create Syst" & _
        "em Database=False;Jet OLEDB:Encrypt Database=False;Jet OLEDB:Don't Copy Locale " & _
        "on Compact=False;Jet OLEDB:Compact Without Replica Repair=False;Jet OLEDB:SFP=F" & _
        "alse"
        '
        'oleDbSelectCommand2
        '
        Me.oleDbSelectCommand2.CommandText = "SELECT OrderDate, YEAR(OrderDate) AS OrderYear, Country, Salesperson, OrderID, E" & _
        "xtendedPrice FROM Invoices WHERE (Salesperson = ""Nancy Davolio"") OR (Salesperson" & _
        " = ""Andrew Fuller"") ORDER BY YEAR(OrderDate) DESC, Country, Salesperson, OrderID" & _
        ", ExtendedPrice DESC"
        Me.oleDbSelectCommand2.Connection = Me.oleDbConnection1
        '
        'oleDbDataAdapter2
        '
        Me.oleDbDataAdapter2.SelectCommand = Me.oleDbSelectCommand2
        Me.oleDbDataAdapter2.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "Invoices", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("ShipName", "ShipName"), New System.Data.Common.DataColumnMapping("ShipAddress", "ShipAddress"), New System.Data.Common.DataColumnMapping("ShipCity", "ShipCity"), New System.Data.Common.DataColumnMapping("ShipRegion", "ShipRegion"), New System.Data.Common.DataColumnMapping("ShipPostalCode", "ShipPostalCode"), New System.Data.Common.DataColumnMapping("ShipCountry", "ShipCountry"), New System.Data.Common.DataColumnMapping("CustomerID", "CustomerID"), New System.Data.Common.DataColumnMapping("Customers.CompanyName", "Customers.CompanyName"), New System.Data.Common.DataColumnMapping("Address", "Address"), New System.Data.Common.DataColumnMapping("City", "City"), New System.Data.Common.DataColumnMapping("Region", "Region"), New System.Data.Common.DataColumnMapping("PostalCode", "PostalCode"), New System.Data.Common.DataColumnMapping("Country", "Country"), New System.Data.Common.DataColumnMapping("Salesperson", "Salesperson"), New System.Data.Common.DataColumnMapping("OrderID", "OrderID"), New System.Data.Common.DataColumnMapping("OrderDate", "OrderDate"), New System.Data.Common.DataColumnMapping("RequiredDate", "RequiredDate"), New System.Data.Common.DataColumnMapping("ShippedDate", "ShippedDate"), New System.Data.Common.DataColumnMapping("Shippers.CompanyName", "Shippers.CompanyName"), New System.Data.Common.DataColumnMapping("ProductID", "ProductID"), New System.Data.Common.DataColumnMapping("ProductName", "ProductName"), New System.Data.Common.DataColumnMapping("UnitPrice", "UnitPrice"), New System.Data.Common.DataColumnMapping("Quantity", "Quantity"), New System.Data.Common.DataColumnMapping("Discount", "Discount"), New System.Data.Common.DataColumnMapping("ExtendedPrice", "ExtendedPrice"), New System.Data.Common.DataColumnMapping("Freight", "Freight")})})
        '
        'DataSet12
        '
        Me.DataSet12.DataSetName = "DataSet1"
        Me.DataSet12.Locale = New System.Globalization.CultureInfo("en-US")
        Me.DataSet12.Namespace = "http://www.tempuri.org/DataSet1.xsd"
        CType(Me.DataSet12, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    Protected C1WebGrid2 As C1.Web.C1WebGrid.C1WebGrid
    Protected oleDbConnection1 As System.Data.OleDb.OleDbConnection
    Protected oleDbSelectCommand2 As System.Data.OleDb.OleDbCommand
    Protected oleDbDataAdapter2 As System.Data.OleDb.OleDbDataAdapter
    Protected WithEvents _checkShowAll As System.Web.UI.WebControls.CheckBox

    Protected WithEvents DataSet12 As DataSet1

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Postbacks skip the query and do not bind the grid here.
        If Not IsPostBack Then BindGrid()
    End Sub

    ''' <summary>
    ''' InitializeComponent runs before the base OnInit so that the connection, the adapter and a
    ''' fresh DataSet12 exist before Page_Load.
    ''' </summary>
    Protected Overrides Sub OnInit(ByVal e As System.EventArgs)
        InitializeComponent()
        MyBase.OnInit(e)
    End Sub

    ''' <summary>
    ''' Runs on a postback when the checkbox changes. Checked shows the first three columns and
    ''' unchecked hides them, then the grid is rebound.
    ''' </summary>
    Private Sub _checkShowAll_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _checkShowAll.CheckedChanged
        Dim i As Integer
        ' Columns 0 to 2 are the ones the checkbox shows or hides; a grid with fewer than three
        ' columns would fail here.
        For i = 0 To 2
            Dim col As C1Column = C1WebGrid2.Columns(i)
            col.Visible = _checkShowAll.Checked
        Next i
        BindGrid()
    End Sub

    ''' <summary>
    ''' The adapter's table mapping sends the query's rows into the Invoices table of DataSet12.
    ''' </summary>
    Private Sub BindGrid()
        ' Fill adds rows, so this relies on DataSet12 being new for each request.
        oleDbDataAdapter2.Fill(DataSet12)
        C1WebGrid2.DataBind()
    End Sub
End Class
End Namespace
