''' <summary>
''' Product catalogue page. Categories are kept per session, while product edits go to a shared
''' cache through GlobalCache.SaveChanges.
''' </summary>
Public Class WebForm1
    Inherits System.Web.UI.Page

    Protected WithEvents c1WebProductsDataSet As C1.Web.Data.C1WebDataSet
    Protected WithEvents DataGrid1 As System.Web.UI.WebControls.DataGrid
    Protected WithEvents btnAdd As System.Web.UI.WebControls.Button
    Protected WithEvents c1WebCategoriesDataSet As C1.Web.Data.C1WebDataSet
    Protected WithEvents btnRejectChanges As System.Web.UI.WebControls.Button
    Protected WithEvents btnUpdate As System.Web.UI.WebControls.Button
    Protected WithEvents btnRefresh As System.Web.UI.WebControls.Button
    Protected Label5 As System.Web.UI.WebControls.Label
    Protected Label2 As System.Web.UI.WebControls.Label
    Protected txtProductName As System.Web.UI.WebControls.TextBox
    Protected Label1 As System.Web.UI.WebControls.Label
    Protected txtQuantityPerUnit As System.Web.UI.WebControls.TextBox
    Protected Label3 As System.Web.UI.WebControls.Label
    Protected txtUnitPrice As System.Web.UI.WebControls.TextBox
    Protected Label7 As System.Web.UI.WebControls.Label
    Protected txtUnitsInStock As System.Web.UI.WebControls.TextBox
    Protected Label4 As System.Web.UI.WebControls.Label
    Protected Label6 As System.Web.UI.WebControls.Label
    Protected ddlCategory As System.Web.UI.WebControls.DropDownList
    Protected ddlDiscontinued As System.Web.UI.WebControls.DropDownList

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.c1WebCategoriesDataSet = New C1.Web.Data.C1WebDataSet
		Me.c1WebProductsDataSet = New C1.Web.Data.C1WebDataSet
		CType(Me.c1WebCategoriesDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.c1WebProductsDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
		'
		'c1WebCategoriesDataSet
		'
		Me.c1WebCategoriesDataSet.DataLibrary = "DataLibrary"
		Me.c1WebCategoriesDataSet.DataLibraryUrl = ""
		Me.c1WebCategoriesDataSet.DataSetDef = "CategoriesDataSet"
		Me.c1WebCategoriesDataSet.Locale = New System.Globalization.CultureInfo("en-US")
		Me.c1WebCategoriesDataSet.Name = "c1WebCategoriesDataSet"
		Me.c1WebCategoriesDataSet.SchemaClassName = "DataLibrary.DataClass"
		Me.c1WebCategoriesDataSet.SchemaDef = Nothing
		Me.c1WebCategoriesDataSet.SuppressNotifications = False
		Me.c1WebCategoriesDataSet.WebPage = Me
		'
		'c1WebProductsDataSet
		'
		Me.c1WebProductsDataSet.DataLibrary = "DataLibrary"
		Me.c1WebProductsDataSet.DataLibraryUrl = ""
		Me.c1WebProductsDataSet.DataSetDef = "ProductsDataSet"
		Me.c1WebProductsDataSet.Locale = New System.Globalization.CultureInfo("en-US")
		Me.c1WebProductsDataSet.Name = "c1WebProductsDataSet"
		Me.c1WebProductsDataSet.SchemaClassName = "DataLibrary.DataClass"
		Me.c1WebProductsDataSet.SchemaDef = Nothing
		Me.c1WebProductsDataSet.SuppressNotifications = False
		Me.c1WebProductsDataSet.WebPage = Me
		CType(Me.c1WebCategoriesDataSet, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.c1WebProductsDataSet, System.ComponentModel.ISupportInitialize).EndInit()

	End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Categories are loaded from the source and saved to the session cache only when the session
    ''' cache cannot supply them. Products are filled on every request, postbacks included, because
    ''' the grid command handlers run after Load and FindRow searches these rows.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Despite our best efforts, users can put this page into a "bad" state -- where the
        ' last state a user saw does not reflect the latest data.  (If this page were off of the home page
        ' and named CategoriesProducts within the root directory and the home page shared data, one example
        ' where this can occur is if somebody bookmarked this page)
        ' when a user reaches such a state, we should refresh the data (validating any data in their session cache
        ' -- if the data has been modified, get the fresh copy)
        If Not C1.Web.Data.SessionCache.Fill(c1WebCategoriesDataSet) Then
            c1WebCategoriesDataSet.Fill()
            C1.Web.Data.SessionCache.SaveData(c1WebCategoriesDataSet)
        End If
        c1WebProductsDataSet.Fill()
        ' The dropdown and grid are bound only on the first request. On postbacks, view state
        ' restores them and each handler rebinds as needed.
        If Not (IsPostBack) Then
            ' Initialize the category dropdown list
            UpdateCategoryList()
            ' Bind the grid to the data
            BindGrid()
        End If
    End Sub

    ''' <summary>
    ''' The sort order is read from ViewState so it survives postbacks. Nothing means no column has
    ''' been sorted yet, or Refresh cleared it.
    ''' </summary>
    Private Sub BindGrid()
        ' Check to see if we've got a sort order we should use
        Dim sortExp As String = ViewState("SortExpression")
        If sortExp Is Nothing Then
            ' No Order, so just display data in the "ProductsCategories" view
            DataGrid1.DataSource = c1WebProductsDataSet.TableViews("ProductsCategories")
        Else
            ' We've got an order, so create a view with this sort order and load that view
            Dim view As New C1.Data.C1DataView()
            view.DataSet = c1WebProductsDataSet
            view.TableViewName = "ProductsCategories"
            view.Sort = sortExp
            DataGrid1.DataSource = view
        End If
        DataGrid1.DataBind()
    End Sub

    ''' <summary>
    ''' Builds the add-form dropdown in name order by insertion. Each name goes before the first
    ''' item that compares greater, so equal names keep their source order. Example: with Beverages
    ''' and Seafood listed, Dairy passes Beverages (n = 1), stops at Seafood and is inserted at 1.
    ''' </summary>
    Private Sub UpdateCategoryList()
        ' Insert the categories in the "Categories" table into the dropdown list
        ddlCategory.Items.Clear()
        Dim cat As C1.Data.C1DataRow
        Dim catName As String
        Dim x, n As Integer
        ' Iterate through the DataView
        For Each cat In c1WebCategoriesDataSet.TableViews("Categories").Rows
            catName = cat("CategoryName")
            ' Find the proper location to insert the row (alphabetically)
            n = 0
            For x = 0 To ddlCategory.Items.Count - 1
                If String.Compare(ddlCategory.Items(x).Text, catName) > 0 Then
                    Exit For
                End If
                n = n + 1
            Next
            ' Insert the item (after done iterating through)
            ddlCategory.Items.Insert(n, New System.Web.UI.WebControls.ListItem(catName, cat("CategoryID").ToString))
        Next
    End Sub

    Public Sub DataGrid1_Edit(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)
        Dim cat As C1.Data.C1DataRow

        ' Set the EditItemIndex
        DataGrid1.EditItemIndex = e.Item.ItemIndex
        ' Bind the DataGrid
        BindGrid()
        ' Bind the DropDownList
        Dim ddList As System.Web.UI.WebControls.DropDownList = CType(DataGrid1.Items(e.Item.ItemIndex).Cells(4).Controls(1), System.Web.UI.WebControls.DropDownList)
        Dim catName As String
        Dim currentIndex, n As Integer
        ' Update the drop down list
        ddList.Items.Clear()
        Dim itemIndex As Integer
        For Each cat In c1WebCategoriesDataSet.TableViews("Categories").Rows
            catName = cat("CategoryName")
            ' Find the proper location to insert the row (alphabetically)
            n = 0
            For currentIndex = 0 To ddList.Items.Count - 1
                If String.Compare(ddList.Items(currentIndex).Text, catName) > 0 Then
                    Exit For
                End If
                n = n + 1
            Next
            ' Insert the item (after done iterating through)
            ddList.Items.Insert(n, New System.Web.UI.WebControls.ListItem(catName, cat("CategoryID").ToString))
        Next
        ' Select the proper item from the DropDownList
        Dim CategoryID As String
        ' ListItem values are strings, so the ID is converted with ToString before comparing. If
        ' no value matches, the selection stays at the list's default.
        CategoryID = FindRow(e)("CategoryID").ToString

        For itemIndex = 0 To ddList.Items.Count - 1
            If String.Compare(ddList.Items(itemIndex).Value, CategoryID) = 0 Then
                ddList.SelectedIndex = itemIndex
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Maps a grid item to its data row. DataKeys are indexed by the item's position in the grid
    ''' and compared with ProductID, so the grid's keys must hold product IDs. Returns Nothing when
    ''' no ProductID matches.
    ''' </summary>
    Private Function FindRow(ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs) As C1.Data.C1DataRow
        ' Figure out which row was edited
        Dim productID As Integer = DataGrid1.DataKeys(e.Item.ItemIndex)
        Dim row As C1.Data.C1DataRow
        ' Find the correct row
        For Each row In c1WebProductsDataSet.TableViews("ProductsCategories").Rows
            If CInt(row("ProductID")) = productID Then
                Return row
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Cell and control indexes must match the grid's columns. Parse throws on empty or malformed
    ''' text, and Short.Parse also throws outside -32768 to 32767. Either exception stops the
    ''' handler before SaveChanges runs.
    ''' </summary>
    Public Sub DataGrid1_Update(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)
        ' Figure out which row was edited
        Dim row As C1.Data.C1DataRow = FindRow(e)
        ' Get all the row's new values
        row("ProductName") = CType(e.Item.Cells(3).Controls(0), System.Web.UI.WebControls.TextBox).Text
        row("CategoryID") = Integer.Parse(CType(e.Item.Cells(4).Controls(1), System.Web.UI.WebControls.DropDownList).SelectedItem.Value)
        row("QuantityPerUnit") = CType(e.Item.Cells(5).Controls(0), System.Web.UI.WebControls.TextBox).Text
        row("UnitPrice") = Decimal.Parse(CType(e.Item.Cells(6).Controls(0), System.Web.UI.WebControls.TextBox).Text)
        row("UnitsInStock") = Short.Parse(CType(e.Item.Cells(7).Controls(0), System.Web.UI.WebControls.TextBox).Text)
        row("Discontinued") = CType(e.Item.Cells(8).Controls(1), System.Web.UI.WebControls.CheckBox).Checked
        ' The edit is committed to the row before the dataset is saved to the shared cache.
        row.EndEdit()
        ' Save the changes to the cache
        C1.Web.Data.GlobalCache.SaveChanges(c1WebProductsDataSet)
        ' -1 leaves edit mode. Rebinding then shows the saved values.
        DataGrid1.EditItemIndex = -1
        BindGrid()
    End Sub

    Public Sub DataGrid1_Cancel(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)
        DataGrid1.EditItemIndex = -1
        BindGrid()
    End Sub

    Public Sub DataGrid1_Delete(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridCommandEventArgs)
        ' Figure out which row was edited
        FindRow(e).Delete()
        ' update the "master" copy of the data in the cache
        C1.Web.Data.GlobalCache.SaveChanges(c1WebProductsDataSet)
        BindGrid()
    End Sub

    Private Sub DataGrid1_SortCommand(ByVal source As Object, ByVal e As System.Web.UI.WebControls.DataGridSortCommandEventArgs) Handles DataGrid1.SortCommand
        ' Kept in ViewState so later binds after edits or deletes keep the chosen order.
        ViewState("SortExpression") = e.SortExpression
        BindGrid()
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        ' An empty name adds nothing, but the grid is still rebound. When a name is given, price
        ' and stock are required, because Decimal.Parse and Short.Parse throw on empty text.
        If txtProductName.Text.Length > 0 Then
            Dim view As C1.Data.C1DataView = c1WebProductsDataSet.TableViews("ProductsCategories")
            Dim row As C1.Data.C1DataRow = view.AddNew()
            row("ProductName") = txtProductName.Text
            row("CategoryID") = Integer.Parse(ddlCategory.SelectedItem.Value)
            row("QuantityPerUnit") = txtQuantityPerUnit.Text
            row("UnitPrice") = Decimal.Parse(txtUnitPrice.Text)
            row("UnitsInStock") = Short.Parse(txtUnitsInStock.Text)
            ' Boolean.Parse reads the item text, so the texts must be "True" or "False" in any
            ' letter case.
            row("Discontinued") = Boolean.Parse(ddlDiscontinued.SelectedItem.Text)
            row.EndEdit()
            ' Save the changes to the cache
            C1.Web.Data.GlobalCache.SaveChanges(c1WebProductsDataSet)
            ' Reset the textboxes so they are blank
            txtProductName.Text = ""
            ddlCategory.SelectedIndex = 0
            txtQuantityPerUnit.Text = ""
            txtUnitPrice.Text = ""
            txtUnitsInStock.Text = ""
            ddlDiscontinued.SelectedIndex = 1
        End If
        BindGrid()
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        ' updates the "working" copy of the data with the current edits
        c1WebProductsDataSet.Update()
        ' redisplay the data on the grid
        BindGrid()
    End Sub

    Private Sub btnRejectChanges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRejectChanges.Click
        ' Don't allow users to move to a later version of the cached data (by rejecting changes)
        c1WebProductsDataSet.RejectChanges()
        ' Update the "master" cached data
        C1.Web.Data.GlobalCache.SaveChanges(c1WebProductsDataSet)
        ' repopulate the web page in case the user changed any values in the rows
        BindGrid()
    End Sub

    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        ' Refresh the grid based on the "master" cached version
        C1.Web.Data.GlobalCache.Remove(c1WebProductsDataSet)
        ' The cached entry is removed before Fill, so Fill has no cached copy to reuse.
        c1WebProductsDataSet.Fill()
        ' Don't sort the data because we want to view what is new in the database
        ' (so we need to remove any sort criteria)
        ViewState.Remove("SortExpression")
        BindGrid()
    End Sub

End Class
