Imports C1.Data
Imports C1.Web.Data
Imports System.Web.UI ' Page
Imports System.Web.UI.WebControls

''' <summary>
''' Page that lists employee-territory assignments. Adds and deletes are held in the cached dataset
''' until Update sends them to the database.
''' </summary>
Public Class WebForm1
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.c1WebRelationsDataSet = New C1.Web.Data.C1WebDataSet
        Me.c1WebTerritoriesDataSet = New C1.Web.Data.C1WebDataSet
        CType(Me.c1WebRelationsDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c1WebTerritoriesDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'c1WebRelationsDataSet
        '
        Me.c1WebRelationsDataSet.DataLibrary = "DataLibrary"
        Me.c1WebRelationsDataSet.DataLibraryUrl = ""
        Me.c1WebRelationsDataSet.DataSetDef = "ETRelationDataSet"
        Me.c1WebRelationsDataSet.DiagramSession = Nothing
        Me.c1WebRelationsDataSet.Locale = New System.Globalization.CultureInfo("en-US")
        Me.c1WebRelationsDataSet.Name = "c1WebRelationsDataSet"
        Me.c1WebRelationsDataSet.SchemaClassName = "DataLibrary.DataClass"
        Me.c1WebRelationsDataSet.SchemaDef = Nothing
        Me.c1WebRelationsDataSet.SuppressNotifications = False
        Me.c1WebRelationsDataSet.WebPage = Me
        '
        'c1WebTerritoriesDataSet
        '
        Me.c1WebTerritoriesDataSet.DataLibrary = "DataLibrary"
        Me.c1WebTerritoriesDataSet.DataLibraryUrl = ""
        Me.c1WebTerritoriesDataSet.DataSetDef = "TerritoriesDataSet"
        Me.c1WebTerritoriesDataSet.DiagramSession = Nothing
        Me.c1WebTerritoriesDataSet.Locale = New System.Globalization.CultureInfo("en-US")
        Me.c1WebTerritoriesDataSet.Name = "c1WebTerritoriesDataSet"
        Me.c1WebTerritoriesDataSet.SchemaClassName = "DataLibrary.DataClass"
        Me.c1WebTerritoriesDataSet.SchemaDef = Nothing
        Me.c1WebTerritoriesDataSet.SuppressNotifications = False
        Me.c1WebTerritoriesDataSet.WebPage = Me
        CType(Me.c1WebRelationsDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c1WebTerritoriesDataSet, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub
    ''' <summary>
    ''' The datasets are created here, during Init, so that Page_Load can call Fill on them.
    ''' </summary>
    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ' ---------------------------------------------------------------------
    ' Initialization Events
    ' ---------------------------------------------------------------------
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' make sure the data appears.
        ' Filling the DataSet at each request will always return all the rows that
        ' match the criteria specified in the DataMap.  Subsequent Fill() call's don't 
        ' duplicate rows that were returned by previous Fill()'s.  For example,
        ' the first time this page in loaded, the data is returned from the server.
        ' However, if the user clicks a commandbutton, the Page_Load event is raised again, 
        ' the DataSet is filled again.  This time, Fill() gets all the rows from the database,
        ' but instead of searching the database and returning any rows that match the criteria
        ' specified in the DataMap, Fill() searches the local client DataSet to see if any rows
        ' that match the criteria have already been moved down to the client.  Fill() ignores these 
        ' rows, since they are already on the client.  
        c1WebRelationsDataSet.Fill()

        ' ---------------------------------------------------------------------
        If Not IsPostBack Then
            ' Post back is caused by any event in a postback control of the page-one that triggers the page to be processed again, like a button click or change to a dropdown.
            FillEmployeesList()

            ' Bind the DataGrid
            BindGrid()

        End If ' Not IsPostBack
    End Sub

    ' ---------------------------------------------------------------------
    ' LOCAL ROUTINES to perform specific tasks
    ' ---------------------------------------------------------------------

    ' Fill the EmployeeName dropdown list 
    Private Sub FillEmployeesList()

        ' Clear all the entries so the list is empty.
        Dim lic As ListItemCollection = ddlEmployeeName.Items
        ' The list is rebuilt from scratch, so repeated calls never leave duplicate entries.
        lic.Clear()

        Dim dr As C1DataRow
        For Each dr In c1WebRelationsDataSet.TableViews("Employees").Rows
            ' We add items based on the "Copy" of the data - if it changes after the dropdown was created
            ' we will not notice this here.
            ' Each ListItem gets a Text - which is what we want the user to see - and 
            ' a Value - what is submitted when the page is posted back.
            ' In this example, the Value is the EmployeeID of the row.
            ' The Text value makes it unambiguous to the user as to which Employee name
            ' they have selected.
            Dim sVal As String = CStr(dr("FullName"))

            ' Insertion sort on the visible name. Placing "Davis" into ["Adams", "King"] gives i =
            ' 1. With an empty list, c stays -1 and the item goes in at 0.
            Dim i As Integer = 0
            Dim c, n As Integer
            c = -1
            For n = 0 To lic.Count - 1
                ' String.Compare here is case-sensitive and uses the current culture's ordering.
                c = String.Compare(lic(n).Text, sVal)
                If c >= 0 Then
                    Exit For
                End If
                i += 1
            Next
            ' c = 0 means the same name is already listed, so a second employee with an identical
            ' full name gets no entry.
            If c <> 0 Then
                ' The value holds the EmployeeID as text. btnAdd_Click parses it back with
                ' Int32.Parse.
                lic.Insert(i, New ListItem(sVal, dr("EmployeeID").ToString()))
            End If
        Next
    End Sub

    ' Bind the Grid based on recently updated DataSet
    Private Sub BindGrid()
        ' Sort expression is passed as a DataGrid ViewState parameter so we
        ' have to check if one is available.
        Dim sExp As String = CType(ViewState("SortExpression"), String)
        ' No column has been sorted yet. This is the state on first load and after Refresh clears
        ' the sort.
        If sExp Is Nothing Then
            ' If no sort expression, bind based on entire DataSet
            DataGrid1.DataSource = c1WebRelationsDataSet.TableViews("ET_Relation")
        Else
            ' If sort expression is available, create a temporary DataView,
            ' sort based on this sort expression and bind to the grid
            ' to show sorted data.
            Dim dv As New C1DataView()
            dv.DataSet = c1WebRelationsDataSet
            dv.TableViewName = "ET_Relation"
            ' SortCommand always sets SortDirection together with SortExpression, which gives a
            ' string such as "FullName DESC".
            dv.Sort = sExp + " " + CType(ViewState("SortDirection"), String)
            DataGrid1.DataSource = dv
        End If
        DataGrid1.DataBind()
    End Sub

    ''' <summary>
    ''' Maps a grid row to its dataset row through DataKeys. Returns Nothing if no row's KeyField
    ''' equals the key.
    ''' </summary>
    Private Function FindRow(ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) As C1DataRow
        ' The Data grid has a Data rKey attribute set to the TerritoryKey field - so it uses
        ' that to create a list of data keys associated with each line of data.
        ' When items are selected from the list, the data can be retrieved by its' Data Key.
        Dim dk As String = CType(DataGrid1.DataKeys.Item(e.Item.ItemIndex), String)

        ' The actions that can be taken include delete row.  To act on the correct row using 
        ' the DataSet, the row must be found first.

        ' find the row that will be acted upon - this finds the item using its' handle
        Dim row As C1DataRow

        ' Linear scan, and the first matching row wins.
        For Each row In c1WebRelationsDataSet.TableViews("ET_Relation").Rows
            ' Cast the value to a string before comparing it to our found value.
            If CStr(row("KeyField")) = dk Then
                Return row
            End If
        Next
        Return Nothing
    End Function

    ' The Delete Event is handled when the Delete link for a Table is selected from the DataGrid.
    Public Sub DataGrid1_Delete(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)
        ' Delete the row in the table based on the DataGrid being bound to this dataset of data
        ' Delete the row.  Using the C1DataRow function Delete - does not delete the ROW, but
        ' marks the row as deleted.  When the changes are saved to the server, it is the 
        ' job of the provider to actually delete the row.
        FindRow(e).Delete()

        ' Save the changes to the server and cache
        ' Note that a lot of developers make explicit calls with each Update, Table.Fill,
        ' Adapter.Fetch or Adapter.Update to save data to the local and/or remote cache.
        ' If you do that, that's ok - but you don't have to.  By default
        ' (you can change this using the Web.config file) - calls to Update, Table.fill,
        ' Adapter.Fetch or Adapter.Update automatically store the data unless you 
        ' explicitly turn that off in the Web.config file.
        GlobalCache.SaveChanges(c1WebRelationsDataSet)

        ' Bind the grid to the current rowset
        BindGrid()

    End Sub

    Private Sub DataGrid1_SortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles DataGrid1.SortCommand
        Dim sExp As String = CType(ViewState("SortExpression"), String)
        ' "And" evaluates both sides. VB treats a Nothing string as empty in "=", so this
        ' comparison does not throw.
        If Not (sExp Is Nothing) And sExp = e.SortExpression Then
            ' This column is selected more than once, reverse the sort direction.
            If CType(ViewState("SortDirection"), String) = "ASC" Then
                ' Any stored direction other than "ASC" flips back to ascending.
                ViewState("SortDirection") = "DESC"
            Else
                ViewState("SortDirection") = "ASC"
            End If
        Else
            ' Switching to a different column always restarts in ascending order.
            ViewState("SortExpression") = e.SortExpression
            ViewState("SortDirection") = "ASC"
        End If

        ' Bind the DataGrid to it's Data source
        BindGrid()
    End Sub
 
    'Server side validation for txtTerritoryID.
    Private Sub TerritoryValidator_ServerValidate(ByVal source As Object, ByVal args As System.Web.UI.WebControls.ServerValidateEventArgs) Handles TerritoryValidator.ServerValidate

        ' Here we fill the DataSet so we get all the rows for Territories table.  Note
        ' that there are other techniques for bringing down only those rows you need.
        c1WebTerritoriesDataSet.Fill()

        ' Loop through all the Territories looking for one whose TerritoryID matches
        ' the passed parameter - validating that the Territory Entered is in the Table
        Dim dr As C1.Data.C1DataRow
        ' The territory list is filled again on every validation, so the check reads the dataset's
        ' current rows.
        For Each dr In c1WebTerritoriesDataSet.TableViews("Territories").Rows
            Dim o As Object = dr("TerritoryID")
            ' The match ignores case, so "north" is accepted for "NORTH". Values that are not
            ' strings never match.
            If TypeOf o Is String And String.Compare(CStr(o), args.Value, True) = 0 Then
                args.IsValid = True
                Exit Sub
            End If
        Next
        ' Validation failed - will display the message
        args.IsValid = False
    End Sub

    ' ---------------------------------------------------------------------
    ' Add Row Commands and Events
    ' ---------------------------------------------------------------------
    ' If page contains Validation controls, then be sure to check that IsValid is True
    ' before saving any changes
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' IsValid covers both the required-field check and the territory check. If either fails,
        ' nothing is added or saved.
        If IsValid Then
            ' ADD A RECORD
            ' AddNew returns the DataRow that was added to the DataSet
            Dim dr As C1DataRow = c1WebRelationsDataSet.TableViews("ET_Relation").AddNew()
            ' The individual columns are set by using the column identifier.

            dr("EmployeeID") = Int32.Parse(ddlEmployeeName.SelectedItem.Value)
            ' The text is stored as typed, not in the casing held in the Territories table.
            dr("TerritoryID") = txtTerritoryID.Text

            ' After all the fields have been set, EndEdit causes a change to be posted
            ' to the client cache as a pending change that can be sent to the server.
            dr.EndEdit()

            ' Save changes to the cache.  If your tables are related, validations want to 
            ' occur across tables, this is so changes can be checked and accepted or rejected
            ' across the set of tables that are modified.
            GlobalCache.SaveChanges(c1WebRelationsDataSet)

            ' Re-initialize the items on the screen
            ddlEmployeeName.SelectedIndex = 0
            ' The form is cleared so the next entry starts empty.
            txtTerritoryID.Text = ""

            ' The grid is bound only on first load, so each change needs an explicit rebind.
            BindGrid()
        End If
    End Sub

    ' ---------------------------------------------------------------------
    ' Data Commands and Events
    ' ---------------------------------------------------------------------

    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate1.Click, btnUpdate2.Click
        ' UPDATE DATA TO SERVER
        c1WebRelationsDataSet.Update()
        ' After Update the grid is rebound so it shows the dataset state the database returned.
        BindGrid()
    End Sub

    ''' <summary>
    ''' Fill skips rows that are already held, so the cached copy must be dropped first or the stale
    ''' values would stay.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh1.Click, btnRefresh2.Click
        ' First Remove from Cache so we don't get it from the cache
        GlobalCache.Remove(c1WebRelationsDataSet)

        ' Refill the dataset from the database
        c1WebRelationsDataSet.Fill()

        ' And refresh the grid with the data 
        ViewState.Remove("SortExpression")
        ' SortDirection is left in ViewState but is ignored until a new SortExpression is set, and
        ' that always resets it to "ASC".
        BindGrid()
    End Sub

End Class
