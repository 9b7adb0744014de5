' Displays an editable list of employees from a data set kept in the session cache, and also
' serves employee photos when the page is requested with an id query value. Each request first
' restores the data set from the session cache, and fills it from the database and caches it only
' when restoring fails. Row edits go only to the cached copy. The Update buttons write pending
' changes to the database, and the Refresh buttons reload the data from it. Image URLs from
' GetImageURL point back to this page.
Imports C1.Web.Data
Imports C1.Data

Public Class WebForm1
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Set up in InitializeComponent with WebPage = Me; every handler reads and writes this one
    ''' data set.
    ''' </summary>
    Protected WithEvents C1WebEmployeesDataSet As C1.Web.Data.C1WebDataSet
    Protected WithEvents btnUpdate2 As System.Web.UI.WebControls.Button
    Protected WithEvents DataList1 As System.Web.UI.WebControls.DataList
    Protected WithEvents btnRefresh1 As System.Web.UI.WebControls.Button
    Protected WithEvents btnUpdate1 As System.Web.UI.WebControls.Button
    Protected WithEvents btnRefresh2 As System.Web.UI.WebControls.Button

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.C1WebEmployeesDataSet = New C1.Web.Data.C1WebDataSet
        CType(Me.C1WebEmployeesDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.C1WebEmployeesDataSet.DataLibrary = "DataLibrary"
        Me.C1WebEmployeesDataSet.DataLibraryUrl = ""
        Me.C1WebEmployeesDataSet.DataSetDef = "EmployeesDataSet"
        Me.C1WebEmployeesDataSet.DiagramSession = Nothing
        Me.C1WebEmployeesDataSet.Locale = New System.Globalization.CultureInfo("en-US")
        Me.C1WebEmployeesDataSet.Name = "C1WebEmployeesDataSet"
        Me.C1WebEmployeesDataSet.SchemaClassName = "DataLibrary.DataClass"
        Me.C1WebEmployeesDataSet.SchemaDef = Nothing
        Me.C1WebEmployeesDataSet.SuppressNotifications = False
        Me.C1WebEmployeesDataSet.WebPage = Me
        CType(Me.C1WebEmployeesDataSet, System.ComponentModel.ISupportInitialize).EndInit()
    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A False result means the cache could not supply the data, so the database is read and
        ' the fresh copy is cached for later requests.
        If Not SessionCache.Fill(Me.C1WebEmployeesDataSet) Then
            Me.C1WebEmployeesDataSet.Fill()
            SessionCache.SaveData(Me.C1WebEmployeesDataSet)
        End If
        Dim id As String = Request.QueryString("id")
        If id IsNot Nothing Then
            Response.ContentType = "bmp"
            ' The id from the query string is the primary key value passed to Find.
            Dim row As C1DataRow = Me.C1WebEmployeesDataSet.TableViews("Employees").Rows.Find(id)
            If row IsNot Nothing AndAlso Not TypeOf row("Photo") Is DBNull Then
                ' Note: photos are stored in the database with an 78 bytes header that needs to be trimmed to display the photo.
                Dim photoBytes() As Byte = CType(row("Photo"), Byte())
                ' For example, a 1078-byte photo gives a 1000-byte image array.
                Dim imageBytes() As Byte = CType(System.Array.CreateInstance(GetType(Byte), photoBytes.Length - 78), Byte())
                Array.Copy(photoBytes, 78, imageBytes, 0, photoBytes.Length - 78)

                Response.BinaryWrite(imageBytes)
            End If
            ' Ending the response here keeps page HTML out of the image bytes; a missing row or
            ' null photo gives an empty response.
            Response.End()
        Else
            ' Postbacks skip binding here because the edit, update and cancel handlers rebind
            ' after changing EditItemIndex.
            If Not IsPostBack Then
                BindList()
            End If
        End If
    End Sub

    ' Binds the employees data to the DataList:
    Private Sub BindList()
        Me.DataList1.DataSource = Me.C1WebEmployeesDataSet.TableViews("Employees")
        Me.DataList1.DataBind()
    End Sub

    ''' <summary>
    ''' For example, empID "5" gives "WebForm1.aspx?id=5", which Page_Load answers with that
    ''' employee's photo.
    ''' </summary>
    Public Function GetImageURL(ByVal empID As String) As String
        Return "WebForm1.aspx?id=" & empID
    End Function

    ' Returns the employee's last name given their row ID.
    Public Function GetNameByID(ByVal id As Object) As String
        If id Is Nothing Or TypeOf id Is DBNull Then
            Return "(none)"
        End If
        Dim row As C1DataRow = Me.C1WebEmployeesDataSet.TableViews("Employees").Rows.Find(id)
        If row IsNot Nothing Then
            Return CType(row("LastName"), String)
        Else
            Return "Error!!!"
        End If
    End Function

    Sub DataList1_Edit(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataListCommandEventArgs)
        ' Rebinding is needed so the chosen item renders with its edit template.
        Me.DataList1.EditItemIndex = e.Item.ItemIndex
        BindList()
    End Sub

    Sub DataList1_Update(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataListCommandEventArgs)
        Dim rows As C1.Data.C1DataRowCollection = Me.C1WebEmployeesDataSet.TableViews("Employees").Rows
        Dim employeeID As Object = Me.DataList1.DataKeys(e.Item.ItemIndex)

        ' Updates the employee:
        Dim row As C1DataRow = rows.Find(employeeID)
        row("Country") = CType(e.Item.FindControl("txtCountry"), System.Web.UI.WebControls.TextBox).Text
        Dim hireDate As String = CType(e.Item.FindControl("txtHireDate"), System.Web.UI.WebControls.TextBox).Text
        row("HireDate") = DateTime.Parse(hireDate)


        ' find ReportsTo ID based on name
        Dim reportsToName As String = CType(e.Item.FindControl("txtReportsTo"), System.Web.UI.WebControls.TextBox).Text
        ' Stays DBNull when no last name matches, which clears the manager link.
        Dim reportsToID As Object = DBNull.Value
        If Not reportsToName Is Nothing Then
            For Each candidate As C1DataRow In rows
                ' The first case-insensitive last-name match wins.
                If TypeOf candidate("LastName") Is String AndAlso _
                        String.Compare(CType(candidate("LastName"), String), reportsToName, True) = 0 Then
                    reportsToID = candidate("EmployeeID")
                    Exit For
                End If
            Next
        End If
        row("ReportsTo") = reportsToID
        ' Commits the row edit, then caches it so later requests keep the change before it reaches
        ' the database.
        row.EndEdit()
        SessionCache.SaveData(Me.C1WebEmployeesDataSet)

        ' Leaves edit mode so the list renders read-only again.
        Me.DataList1.EditItemIndex = -1
        BindList()
    End Sub

    Sub DataList1_Cancel(ByVal sender As Object, ByVal e As System.Web.UI.WebControls.DataListCommandEventArgs)
        Me.DataList1.EditItemIndex = -1
        BindList()
    End Sub

    Private Sub btnUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpdate2.Click, btnUpdate1.Click
        Me.DataList1.EditItemIndex = -1
        ' Writes the pending changes in the dataset to the database, then caches the saved copy.
        Me.C1WebEmployeesDataSet.Update()
        SessionCache.SaveData(Me.C1WebEmployeesDataSet)
        BindList()
    End Sub

    Private Sub btnRefresh1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh2.Click, btnRefresh1.Click
        ' Reloading from the database discards edits held only in the cache, and the cache is then
        ' overwritten with the reloaded data.
        Me.C1WebEmployeesDataSet.Fill()
        SessionCache.SaveData(Me.C1WebEmployeesDataSet)
        BindList()
    End Sub

End Class
