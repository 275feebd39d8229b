'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
 Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("dsSalesReports"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Public Class dsSalesReports
    Inherits Global.System.Data.DataSet
    
    Private tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL As TOTAL_ORDERS_PROFIT_BYMONTH_FINALDataTable
    
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("TOTAL_ORDERS_PROFIT_BYMONTH_FINAL")) Is Nothing) Then
                MyBase.Tables.Add(New TOTAL_ORDERS_PROFIT_BYMONTH_FINALDataTable(ds.Tables("TOTAL_ORDERS_PROFIT_BYMONTH_FINAL")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property TOTAL_ORDERS_PROFIT_BYMONTH_FINAL() As TOTAL_ORDERS_PROFIT_BYMONTH_FINALDataTable
        Get
            Return Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.BrowsableAttribute(true),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)>  _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As dsSalesReports = CType(MyBase.Clone,dsSalesReports)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("TOTAL_ORDERS_PROFIT_BYMONTH_FINAL")) Is Nothing) Then
                MyBase.Tables.Add(New TOTAL_ORDERS_PROFIT_BYMONTH_FINALDataTable(ds.Tables("TOTAL_ORDERS_PROFIT_BYMONTH_FINAL")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL = CType(MyBase.Tables("TOTAL_ORDERS_PROFIT_BYMONTH_FINAL"),TOTAL_ORDERS_PROFIT_BYMONTH_FINALDataTable)
        If (initTable = true) Then
            If (Not (Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL) Is Nothing) Then
                Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.InitVars
            End If
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitClass()
        Me.DataSetName = "dsSalesReports"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/dsSalesReports.xsd"
        Me.EnforceConstraints = true
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL = New TOTAL_ORDERS_PROFIT_BYMONTH_FINALDataTable()
        MyBase.Tables.Add(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL)
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeTOTAL_ORDERS_PROFIT_BYMONTH_FINAL() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As dsSalesReports = New dsSalesReports()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try 
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                    s2.SetLength(0)
                    schema.Write(s2)
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0
                        
                        Do While ((s1.Position <> s1.Length)  _
                                    AndAlso (s1.ReadByte = s2.ReadByte))
                            
                            
                        Loop
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If
                
                Loop
            Finally
                If (Not (s1) Is Nothing) Then
                    s1.Close
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close
                End If
            End Try
        End If
        xs.Add(dsSchema)
        Return type
    End Function
    
    Public Delegate Sub TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowChangeEventHandler(ByVal sender As Object, ByVal e As TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class TOTAL_ORDERS_PROFIT_BYMONTH_FINALDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        Private columnProfit As Global.System.Data.DataColumn
        
        Private columnTurnover As Global.System.Data.DataColumn
        
        Private columnQuoted As Global.System.Data.DataColumn
        
        Private columnORDER_DATE As Global.System.Data.DataColumn
        
        Private columnMargin As Global.System.Data.DataColumn
        
        Private columnConversionRate As Global.System.Data.DataColumn
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "TOTAL_ORDERS_PROFIT_BYMONTH_FINAL"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ProfitColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnProfit
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TurnoverColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTurnover
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property QuotedColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnQuoted
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ORDER_DATEColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnORDER_DATE
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property MarginColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMargin
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ConversionRateColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnConversionRate
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow
            Get
                Return CType(Me.Rows(index),TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow)
            End Get
        End Property
        
        Public Event TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowChanging As TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowChangeEventHandler
        
        Public Event TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowChanged As TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowChangeEventHandler
        
        Public Event TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowDeleting As TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowChangeEventHandler
        
        Public Event TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowDeleted As TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowChangeEventHandler
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddTOTAL_ORDERS_PROFIT_BYMONTH_FINALRow(ByVal row As TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow)
            Me.Rows.Add(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddTOTAL_ORDERS_PROFIT_BYMONTH_FINALRow(ByVal Profit As Decimal, ByVal Turnover As Decimal, ByVal Quoted As Decimal, ByVal ORDER_DATE As Date, ByVal Margin As Decimal, ByVal ConversionRate As Decimal) As TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow
            Dim rowTOTAL_ORDERS_PROFIT_BYMONTH_FINALRow As TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow = CType(Me.NewRow,TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow)
            Dim columnValuesArray() As Object = New Object() {Profit, Turnover, Quoted, ORDER_DATE, Margin, ConversionRate}
            rowTOTAL_ORDERS_PROFIT_BYMONTH_FINALRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowTOTAL_ORDERS_PROFIT_BYMONTH_FINALRow)
            Return rowTOTAL_ORDERS_PROFIT_BYMONTH_FINALRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As TOTAL_ORDERS_PROFIT_BYMONTH_FINALDataTable = CType(MyBase.Clone,TOTAL_ORDERS_PROFIT_BYMONTH_FINALDataTable)
            cln.InitVars
            Return cln
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New TOTAL_ORDERS_PROFIT_BYMONTH_FINALDataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnProfit = MyBase.Columns("Profit")
            Me.columnTurnover = MyBase.Columns("Turnover")
            Me.columnQuoted = MyBase.Columns("Quoted")
            Me.columnORDER_DATE = MyBase.Columns("ORDER_DATE")
            Me.columnMargin = MyBase.Columns("Margin")
            Me.columnConversionRate = MyBase.Columns("ConversionRate")
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnProfit = New Global.System.Data.DataColumn("Profit", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnProfit)
            Me.columnTurnover = New Global.System.Data.DataColumn("Turnover", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTurnover)
            Me.columnQuoted = New Global.System.Data.DataColumn("Quoted", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnQuoted)
            Me.columnORDER_DATE = New Global.System.Data.DataColumn("ORDER_DATE", GetType(Date), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnORDER_DATE)
            Me.columnMargin = New Global.System.Data.DataColumn("Margin", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMargin)
            Me.columnConversionRate = New Global.System.Data.DataColumn("ConversionRate", GetType(Decimal), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnConversionRate)
            Me.columnProfit.ReadOnly = true
            Me.columnTurnover.ReadOnly = true
            Me.columnQuoted.ReadOnly = true
            Me.columnMargin.ReadOnly = true
            Me.columnConversionRate.ReadOnly = true
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewTOTAL_ORDERS_PROFIT_BYMONTH_FINALRow() As TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow
            Return CType(Me.NewRow,TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowChanged(Me, New TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowChangeEvent(CType(e.Row,TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowChanging(Me, New TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowChangeEvent(CType(e.Row,TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowDeleted(Me, New TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowChangeEvent(CType(e.Row,TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowDeleting(Me, New TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowChangeEvent(CType(e.Row,TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow), e.Action))
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveTOTAL_ORDERS_PROFIT_BYMONTH_FINALRow(ByVal row As TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow)
            Me.Rows.Remove(row)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As dsSalesReports = New dsSalesReports()
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "TOTAL_ORDERS_PROFIT_BYMONTH_FINALDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
            If xs.Contains(dsSchema.TargetNamespace) Then
                Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
                Try 
                    Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                    dsSchema.Write(s1)
                    Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                    Do While schemas.MoveNext
                        schema = CType(schemas.Current,Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0
                            
                            Do While ((s1.Position <> s1.Length)  _
                                        AndAlso (s1.ReadByte = s2.ReadByte))
                                
                                
                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If
                    
                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close
                    End If
                End Try
            End If
            xs.Add(dsSchema)
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow
        Inherits Global.System.Data.DataRow
        
        Private tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL As TOTAL_ORDERS_PROFIT_BYMONTH_FINALDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL = CType(Me.Table,TOTAL_ORDERS_PROFIT_BYMONTH_FINALDataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Profit() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.ProfitColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Profit' in table 'TOTAL_ORDERS_PROFIT_BYMONTH_FINAL' is"& _ 
                            " DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.ProfitColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Turnover() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.TurnoverColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Turnover' in table 'TOTAL_ORDERS_PROFIT_BYMONTH_FINAL' "& _ 
                            "is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.TurnoverColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Quoted() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.QuotedColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Quoted' in table 'TOTAL_ORDERS_PROFIT_BYMONTH_FINAL' is"& _ 
                            " DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.QuotedColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ORDER_DATE() As Date
            Get
                Try 
                    Return CType(Me(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.ORDER_DATEColumn),Date)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ORDER_DATE' in table 'TOTAL_ORDERS_PROFIT_BYMONTH_FINAL"& _ 
                            "' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.ORDER_DATEColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Margin() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.MarginColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'Margin' in table 'TOTAL_ORDERS_PROFIT_BYMONTH_FINAL' is "& _ 
                            "DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.MarginColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property ConversionRate() As Decimal
            Get
                Try 
                    Return CType(Me(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.ConversionRateColumn),Decimal)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("The value for column 'ConversionRate' in table 'TOTAL_ORDERS_PROFIT_BYMONTH_FIN"& _ 
                            "AL' is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.ConversionRateColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsProfitNull() As Boolean
            Return Me.IsNull(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.ProfitColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetProfitNull()
            Me(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.ProfitColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsTurnoverNull() As Boolean
            Return Me.IsNull(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.TurnoverColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetTurnoverNull()
            Me(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.TurnoverColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsQuotedNull() As Boolean
            Return Me.IsNull(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.QuotedColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetQuotedNull()
            Me(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.QuotedColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsORDER_DATENull() As Boolean
            Return Me.IsNull(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.ORDER_DATEColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetORDER_DATENull()
            Me(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.ORDER_DATEColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsMarginNull() As Boolean
            Return Me.IsNull(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.MarginColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetMarginNull()
            Me(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.MarginColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsConversionRateNull() As Boolean
            Return Me.IsNull(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.ConversionRateColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetConversionRateNull()
            Me(Me.tableTOTAL_ORDERS_PROFIT_BYMONTH_FINAL.ConversionRateColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class TOTAL_ORDERS_PROFIT_BYMONTH_FINALRowChangeEvent
        Inherits Global.System.EventArgs
        
        Private eventRow As TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As TOTAL_ORDERS_PROFIT_BYMONTH_FINALRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
