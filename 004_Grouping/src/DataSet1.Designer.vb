<System.Serializable(), _
 System.Diagnostics.DebuggerStepThrough(), _
 System.ComponentModel.DesignerCategoryAttribute("code"), _
 System.ComponentModel.ToolboxItem(True)> _
Public Class DataSet1
    Inherits DataSet

    Private tableInvoices As InvoicesDataTable

    Public Sub New()
        MyBase.New()
        InitClass()
        Dim schemaChangedHandler As New System.ComponentModel.CollectionChangeEventHandler(AddressOf SchemaChanged)
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
    End Sub

    Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
        MyBase.New()
        Dim strSchema As String = CStr(info.GetValue("XmlSchema", GetType(System.String)))
        If Not strSchema Is Nothing Then
            Dim ds As DataSet = New DataSet
            ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
            If Not ds.Tables("Invoices") Is Nothing Then
                Tables.Add(New InvoicesDataTable(ds.Tables("Invoices")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Merge(ds, False, System.Data.MissingSchemaAction.Add)
            InitVars()
        Else
            InitClass()
        End If
        GetSerializationData(info, context)
        Dim schemaChangedHandler As New System.ComponentModel.CollectionChangeEventHandler(AddressOf SchemaChanged)
        AddHandler Tables.CollectionChanged, schemaChangedHandler
        AddHandler Relations.CollectionChanged, schemaChangedHandler
    End Sub

    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Invoices() As InvoicesDataTable
        Get
            Return Me.tableInvoices
        End Get
    End Property

    Public Overrides Function Clone() As DataSet
        Dim cln As DataSet1 = CType(MyBase.Clone(), DataSet1)
        cln.InitVars()
        Return cln
    End Function

    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
        Reset()
        Dim ds As DataSet = New DataSet
        ds.ReadXml(reader)
        If Not ds.Tables("Invoices") Is Nothing Then
            Tables.Add(New InvoicesDataTable(ds.Tables("Invoices")))
        End If
        Me.DataSetName = ds.DataSetName
        Me.Prefix = ds.Prefix
        Me.Namespace = ds.Namespace
        Me.Locale = ds.Locale
        Me.CaseSensitive = ds.CaseSensitive
        Me.EnforceConstraints = ds.EnforceConstraints
        Merge(ds, False, System.Data.MissingSchemaAction.Add)
        InitVars()
    End Sub

    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
        WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
    End Function

    Friend Sub InitVars()
        Me.tableInvoices = CType(Me.Tables("Invoices"), InvoicesDataTable)
        If Not (Me.tableInvoices Is Nothing) Then
            Me.tableInvoices.InitVars()
        End If
    End Sub

    Private Sub InitClass()
        Me.DataSetName = "DataSet1"
        Me.Prefix = ""
        Me.Namespace = "http://www.tempuri.org/DataSet1.xsd"
        Me.Locale = New System.Globalization.CultureInfo("en-US")
        Me.CaseSensitive = False
        Me.EnforceConstraints = True
        Me.tableInvoices = New InvoicesDataTable()
        Tables.Add(Me.tableInvoices)
    End Sub

    Private Function ShouldSerializeInvoices() As Boolean
        Return False
    End Function

    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            InitVars()
        End If
    End Sub

    Public Delegate Sub InvoicesRowChangeEventHandler(ByVal sender As Object, ByVal e As InvoicesRowChangeEvent)

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Class InvoicesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        Private columnOrderDate As DataColumn
        Private columnOrderYear As DataColumn
        Private columnCountry As DataColumn
        Private columnSalesperson As DataColumn
        Private columnOrderID As DataColumn
        Private columnExtendedPrice As DataColumn

        Friend Sub New()
            MyBase.New("Invoices")
            InitClass()
        End Sub

        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString() <> table.DataSet.Locale.ToString()) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        <System.ComponentModel.Browsable(False)> _
         Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        Friend ReadOnly Property OrderDateColumn() As DataColumn
            Get
                Return Me.columnOrderDate
            End Get
        End Property

        Friend ReadOnly Property OrderYearColumn() As DataColumn
            Get
                Return Me.columnOrderYear
            End Get
        End Property

        Friend ReadOnly Property CountryColumn() As DataColumn
            Get
                Return Me.columnCountry
            End Get
        End Property

        Friend ReadOnly Property SalespersonColumn() As DataColumn
            Get
                Return Me.columnSalesperson
            End Get
        End Property

        Friend ReadOnly Property OrderIDColumn() As DataColumn
            Get
                Return Me.columnOrderID
            End Get
        End Property

        Friend ReadOnly Property ExtendedPriceColumn() As DataColumn
            Get
                Return Me.columnExtendedPrice
            End Get
        End Property

        Public Default ReadOnly Property Item(ByVal index As Integer) As InvoicesRow
            Get
                Return CType(Me.Rows(index), InvoicesRow)
            End Get
        End Property

        Public Event InvoicesRowChanged As InvoicesRowChangeEventHandler

        Public Event InvoicesRowDeleting As InvoicesRowChangeEventHandler

        Public Event InvoicesRowDeleted As InvoicesRowChangeEventHandler

        Public Event InvoicesRowChanging As InvoicesRowChangeEventHandler

        Public Overloads Sub AddInvoicesRow(ByVal row As InvoicesRow)
            Me.Rows.Add(row)
        End Sub

        Public Overloads Function AddInvoicesRow(ByVal OrderDate As Date, ByVal OrderYear As Short, ByVal Country As String, ByVal Salesperson As String, ByVal OrderID As Integer, ByVal ExtendedPrice As Decimal) As InvoicesRow
            Dim rowInvoicesRow As InvoicesRow = CType(Me.NewRow, InvoicesRow)
            rowInvoicesRow.ItemArray = New Object() {OrderDate, OrderYear, Country, Salesperson, OrderID, ExtendedPrice}
            Me.Rows.Add(rowInvoicesRow)
            Return rowInvoicesRow
        End Function

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        Public Overrides Function Clone() As DataTable
            Dim cln As InvoicesDataTable = CType(MyBase.Clone(), InvoicesDataTable)
            cln.InitVars()
            Return cln
        End Function

        Protected Overrides Function CreateInstance() As DataTable
            Return New InvoicesDataTable()
        End Function

        Friend Sub InitVars()
            Me.columnOrderDate = MyBase.Columns("OrderDate")
            Me.columnOrderYear = MyBase.Columns("OrderYear")
            Me.columnCountry = MyBase.Columns("Country")
            Me.columnSalesperson = MyBase.Columns("Salesperson")
            Me.columnOrderID = MyBase.Columns("OrderID")
            Me.columnExtendedPrice = MyBase.Columns("ExtendedPrice")
        End Sub

        Private Sub InitClass()
            Me.columnOrderDate = New DataColumn("OrderDate", GetType(System.DateTime), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderDate)
            Me.columnOrderYear = New DataColumn("OrderYear", GetType(System.Int16), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderYear)
            Me.columnCountry = New DataColumn("Country", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCountry)
            Me.columnSalesperson = New DataColumn("Salesperson", GetType(System.String), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnSalesperson)
            Me.columnOrderID = New DataColumn("OrderID", GetType(System.Int32), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrderID)
            Me.columnExtendedPrice = New DataColumn("ExtendedPrice", GetType(System.Decimal), Nothing, System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnExtendedPrice)
            Me.columnOrderYear.ReadOnly = True
        End Sub

        Public Function NewInvoicesRow() As InvoicesRow
            Return CType(Me.NewRow, InvoicesRow)
        End Function

        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New InvoicesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(InvoicesRow)
        End Function

        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent InvoicesRowChanged(Me, New InvoicesRowChangeEvent(CType(e.Row, InvoicesRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent InvoicesRowChanging(Me, New InvoicesRowChangeEvent(CType(e.Row, InvoicesRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent InvoicesRowDeleted(Me, New InvoicesRowChangeEvent(CType(e.Row, InvoicesRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent InvoicesRowDeleting(Me, New InvoicesRowChangeEvent(CType(e.Row, InvoicesRow), e.Action))
        End Sub

        Public Sub RemoveInvoicesRow(ByVal row As InvoicesRow)
            Me.Rows.Remove(row)
        End Sub

    End Class

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Class InvoicesRow
        Inherits DataRow

        Private tableInvoices As InvoicesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableInvoices = CType(Me.Table, InvoicesDataTable)
        End Sub

        Public Property OrderDate() As Date
            Get
                Try
                    Return CType(Me(Me.tableInvoices.OrderDateColumn), System.DateTime)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Date)
                Me(Me.tableInvoices.OrderDateColumn) = Value
            End Set
        End Property

        Public Property OrderYear() As Short
            Get
                Try
                    Return CType(Me(Me.tableInvoices.OrderYearColumn), System.Int16)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Short)
                Me(Me.tableInvoices.OrderYearColumn) = Value
            End Set
        End Property

        Public Property Country() As String
            Get
                Try
                    Return CType(Me(Me.tableInvoices.CountryColumn), System.String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableInvoices.CountryColumn) = Value
            End Set
        End Property

        Public Property Salesperson() As String
            Get
                Try
                    Return CType(Me(Me.tableInvoices.SalespersonColumn), System.String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableInvoices.SalespersonColumn) = Value
            End Set
        End Property

        Public Property OrderID() As Integer
            Get
                Try
                    Return CType(Me(Me.tableInvoices.OrderIDColumn), System.Int32)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Integer)
                Me(Me.tableInvoices.OrderIDColumn) = Value
            End Set
        End Property

        Public Property ExtendedPrice() As Decimal
            Get
                Try
                    Return CType(Me(Me.tableInvoices.ExtendedPriceColumn), System.Decimal)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Decimal)
                Me(Me.tableInvoices.ExtendedPriceColumn) = Value
            End Set
        End Property

        Public Function IsOrderDateNull() As Boolean
            Return Me.IsNull(Me.tableInvoices.OrderDateColumn)
        End Function

        Public Sub SetOrderDateNull()
            Me(Me.tableInvoices.OrderDateColumn) = System.Convert.DBNull
        End Sub

        Public Function IsOrderYearNull() As Boolean
            Return Me.IsNull(Me.tableInvoices.OrderYearColumn)
        End Function

        Public Sub SetOrderYearNull()
            Me(Me.tableInvoices.OrderYearColumn) = System.Convert.DBNull
        End Sub

        Public Function IsCountryNull() As Boolean
            Return Me.IsNull(Me.tableInvoices.CountryColumn)
        End Function

        Public Sub SetCountryNull()
            Me(Me.tableInvoices.CountryColumn) = System.Convert.DBNull
        End Sub

        Public Function IsSalespersonNull() As Boolean
            Return Me.IsNull(Me.tableInvoices.SalespersonColumn)
        End Function

        Public Sub SetSalespersonNull()
            Me(Me.tableInvoices.SalespersonColumn) = System.Convert.DBNull
        End Sub

        Public Function IsOrderIDNull() As Boolean
            Return Me.IsNull(Me.tableInvoices.OrderIDColumn)
        End Function

        Public Sub SetOrderIDNull()
            Me(Me.tableInvoices.OrderIDColumn) = System.Convert.DBNull
        End Sub

        Public Function IsExtendedPriceNull() As Boolean
            Return Me.IsNull(Me.tableInvoices.ExtendedPriceColumn)
        End Function

        Public Sub SetExtendedPriceNull()
            Me(Me.tableInvoices.ExtendedPriceColumn) = System.Convert.DBNull
        End Sub
    End Class

    <System.Diagnostics.DebuggerStepThrough()> _
    Public Class InvoicesRowChangeEvent
        Inherits EventArgs

        Private eventRow As InvoicesRow
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As InvoicesRow, ByVal action As DataRowAction)
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As InvoicesRow
            Get
                Return Me.eventRow
            End Get
        End Property

        Public ReadOnly Property Action() As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
