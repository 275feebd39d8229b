'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(), _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"), _
 Global.System.ComponentModel.ToolboxItem(True), _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"), _
 Global.System.Xml.Serialization.XmlRootAttribute("aquilaDataSet1"), _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet"), _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")> _
Public Class aquilaDataSet1
    Inherits Global.System.Data.DataSet

    ''' <summary>
    ''' Cached reference to the set's typed table. InitVars refreshes it from the Tables collection
    ''' by name, so after deserialization, XML reading, cloning or a table removal it points at the
    ''' instance actually held in the set. It is Nothing when the set has no table named
    ''' tbKnowledgeBase.
    ''' </summary>
    Private tabletbKnowledgeBase As tbKnowledgeBaseDataTable

    ''' <summary>
    ''' Backing field for the overridden SchemaSerializationMode property. It starts at
    ''' IncludeSchema, InitClass sets it again, and Clone copies it across explicitly because it
    ''' lives only in this private field.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        ' Both the Tables and Relations collections share one handler, so removing a table or a
        ' relation re-runs InitVars and the cached table field never keeps pointing at a table
        ' that has left the set.
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            ' False rebinds only the set's table field; the typed table's own deserialization
            ' constructor has already bound its column fields through its InitVars.
            Me.InitVars(False)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            ' The typed table built here copies only table-level settings and has no columns yet.
            ' Its columns arrive through the Merge below, which is why the Merge must follow the
            ' Add.
            If (Not (ds.Tables("tbKnowledgeBase")) Is Nothing) Then
                MyBase.Tables.Add(New tbKnowledgeBaseDataTable(ds.Tables("tbKnowledgeBase")))
            End If
            ' Set-level settings are copied from the parsed schema, so the deserialized set keeps
            ' the sender's name, namespace, locale, case sensitivity and constraint setting rather
            ' than the InitClass defaults.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge with preserveChanges False and MissingSchemaAction.Add copies the scratch
            ' set's columns, constraints and any other tables into this set. Without it the typed
            ' table would stay empty of columns and the later row load would have nowhere to go.
            Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
            ' Runs after Merge so the column fields bind to the merged columns; run earlier, they
            ' would all be Nothing.
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Reads the row data from info into the schema just set up, so it has to come after both
        ' schema paths.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' Returns the cached field rather than looking the table up, so it reflects whatever the last
    ''' InitVars found and may be Nothing if the table was absent.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.Browsable(False), _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property tbKnowledgeBase() As tbKnowledgeBaseDataTable
        Get
            Return Me.tabletbKnowledgeBase
        End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.BrowsableAttribute(True), _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property SchemaSerializationMode() As Global.System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As Global.System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base property only to hide it from designer serialization; the collection
    ''' returned is the base one, unchanged.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' Override the base DataSet calls when it needs the derived schema; it runs the same InitClass
    ''' as the default constructor, inside BeginInit and EndInit.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClass()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The base Clone copies the schema into a new instance of this class. InitVars then binds the
    ''' clone's table and column fields to the objects in the clone's own collections, and the
    ''' serialization mode is copied because the base does not know this private field.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As aquilaDataSet1 = CType(MyBase.Clone, aquilaDataSet1)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps the Tables collection from being persisted as separate content; the
    ''' typed schema rebuilds it.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Same as for Tables: relations are part of the typed schema, so they are not persisted
    ''' separately.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Reads the set from an XmlReader during XML serialization. With an included schema it
    ''' rebuilds the set the same way as the deserialization constructor, reading schema and data in
    ''' one pass. Otherwise it reads straight into the existing typed schema and rebinds the fields.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset empties the set first; otherwise adding a second table named tbKnowledgeBase
            ' next to the one from InitClass would fail on the duplicate name.
            Me.Reset()
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("tbKnowledgeBase")) Is Nothing) Then
                MyBase.Tables.Add(New tbKnowledgeBaseDataTable(ds.Tables("tbKnowledgeBase")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' ExcludeSchema path: the data is read into the schema this instance already has, so
            ' InitVars only needs to refresh the cached references.
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Writes this set's XSD into a memory stream, rewinds it to position 0 so the reader starts at
    ''' the first byte, and parses it back into an XmlSchema object that the schema-provider methods
    ''' can compare and add.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Shorthand that rebinds both the set's table field and that table's column fields.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' The name lookup yields Nothing when no such table exists, so the field is then cleared. The
    ''' CType fails if a table of that name exists but is a plain DataTable. initTable False skips
    ''' the column rebind for callers whose table columns are already bound.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tabletbKnowledgeBase = CType(MyBase.Tables("tbKnowledgeBase"), tbKnowledgeBaseDataTable)
        If (initTable = True) Then
            If (Not (Me.tabletbKnowledgeBase) Is Nothing) Then
                Me.tabletbKnowledgeBase.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Defines the fixed schema: set name, empty prefix, namespace, enforced constraints and
    ''' IncludeSchema. It then creates the one typed table and adds it. Only the default constructor
    ''' and InitializeDerivedDataSet call it, so deserialized sets get their schema from the stream
    ''' instead.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub InitClass()
        Me.DataSetName = "aquilaDataSet1"
        Me.Prefix = ""
        Me.Namespace = "http://tempuri.org/aquilaDataSet1.xsd"
        Me.EnforceConstraints = True
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tabletbKnowledgeBase = New tbKnowledgeBaseDataTable()
        MyBase.Tables.Add(Me.tabletbKnowledgeBase)
    End Sub

    ''' <summary>
    ''' False keeps the designer from persisting the table property on its own; the table is
    ''' recreated by InitClass.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Function ShouldSerializetbKnowledgeBase() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Only Remove actions rebind. After the typed table is removed, InitVars sets the field to
    ''' Nothing. Adds are ignored, so code that adds a table itself has to call InitVars, as the
    ''' deserialization and read paths do.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Schema provider named in the XmlSchemaProviderAttribute on this class. It returns a complex
    ''' type holding one xs:any in the set's namespace and makes sure the set's full XSD is in xs.
    ''' If xs already holds a schema for that namespace with identical serialized bytes, it returns
    ''' without adding, so repeated calls do not register the same schema twice.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        ' A throwaway instance, used only to read its namespace and produce its schema.
        Dim ds As aquilaDataSet1 = New aquilaDataSet1()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        Dim any As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Dim dsSchema As Global.System.Xml.Schema.XmlSchema = ds.GetSchemaSerializable
        ' Only when xs already knows the target namespace is a byte comparison needed; otherwise
        ' the schema is added straight away.
        If xs.Contains(dsSchema.TargetNamespace) Then
            Dim s1 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Dim s2 As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
            Try
                Dim schema As Global.System.Xml.Schema.XmlSchema = Nothing
                ' Our schema is written to s1 once, and each existing schema for the namespace is
                ' written to s2 in turn for comparison.
                dsSchema.Write(s1)
                Dim schemas As Global.System.Collections.IEnumerator = xs.Schemas(dsSchema.TargetNamespace).GetEnumerator
                Do While schemas.MoveNext
                    schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
                    ' s2 is reused for every candidate, so it is truncated first to keep bytes
                    ' from the previous candidate out of the comparison.
                    s2.SetLength(0)
                    schema.Write(s2)
                    ' The length check rejects most non-matching candidates cheaply. For example,
                    ' a 900-byte candidate against our 1200 bytes is skipped without reading
                    ' either stream.
                    If (s1.Length = s2.Length) Then
                        s1.Position = 0
                        s2.Position = 0

                        ' Both streams start at 0 and advance one byte per iteration together; the
                        ' loop ends when s1 is exhausted or a pair of bytes differs.
                        Do While ((s1.Position <> s1.Length) _
                                    AndAlso (s1.ReadByte = s2.ReadByte))


                        Loop
                        ' Reaching the end of s1 is taken as a match, and the type is returned
                        ' without adding dsSchema again.
                        If (s1.Position = s1.Length) Then
                            Return type
                        End If
                    End If

                Loop
            Finally
                ' The Finally block runs on the early Return as well, so both memory streams are
                ' closed on every exit from the comparison.
                If (Not (s1) Is Nothing) Then
                    s1.Close()
                End If
                If (Not (s2) Is Nothing) Then
                    s2.Close()
                End If
            End Try
        End If
        ' Reached when xs had no schema for the namespace or none of its schemas compared equal.
        xs.Add(dsSchema)
        Return type
    End Function

    ''' <summary>
    ''' Signature shared by the four typed row events; the argument carries the typed row and its
    ''' DataRowAction.
    ''' </summary>
    Public Delegate Sub tbKnowledgeBaseRowChangeEventHandler(ByVal sender As Object, ByVal e As tbKnowledgeBaseRowChangeEvent)

    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.Serializable(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"), _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")> _
    Public Class tbKnowledgeBaseDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable

        ''' <summary>
        ''' Column fields are cached for typed access. InitClass sets them on a new table, and
        ''' InitVars looks them up by name after cloning, merging or deserialization.
        ''' </summary>
        Private columnCATEGORY_ID As Global.System.Data.DataColumn

        Private columnTITLE As Global.System.Data.DataColumn

        Private columnKEYWORDS As Global.System.Data.DataColumn

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New()
            MyBase.New()
            Me.TableName = "tbKnowledgeBase"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New()
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their ToString text. For example, en-US on both the table
            ' and its set gives equal strings, so the table keeps inheriting the set's locale.
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            ' The base constructor restores columns and rows from info; InitVars then binds the
            ' column fields by name.
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property CATEGORY_IDColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCATEGORY_ID
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property TITLEColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTITLE
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property KEYWORDSColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnKEYWORDS
            End Get
        End Property

        ''' <summary>
        ''' Counts every entry in Rows, which includes rows still in the Deleted state until changes
        ''' are accepted.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
         Global.System.ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' An index outside the range of Rows fails in the Rows indexer before any cast happens.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Default ReadOnly Property Item(ByVal index As Integer) As tbKnowledgeBaseRow
            Get
                Return CType(Me.Rows(index), tbKnowledgeBaseRow)
            End Get
        End Property

        '''<summary>
        '''Occurs before a row in the table is changed.
        '''</summary>
        Public Event tbKnowledgeBaseRowChanging As tbKnowledgeBaseRowChangeEventHandler

        '''<summary>
        '''Occurs after a row in the table is changed.
        '''</summary>
        Public Event tbKnowledgeBaseRowChanged As tbKnowledgeBaseRowChangeEventHandler

        '''<summary>
        '''Occurs before a row is deleted from the table.
        '''</summary>
        Public Event tbKnowledgeBaseRowDeleting As tbKnowledgeBaseRowChangeEventHandler

        '''<summary>
        '''Occurs after a row is deleted from the table.
        '''</summary>
        Public Event tbKnowledgeBaseRowDeleted As tbKnowledgeBaseRowChangeEventHandler

        ''' <summary>
        ''' Adds a row the caller built, typically from NewtbKnowledgeBaseRow; all three columns
        ''' must hold non-null values to pass the AllowDBNull rules set in InitClass.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overloads Sub AddtbKnowledgeBaseRow(ByVal row As tbKnowledgeBaseRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' Values go into ItemArray by position, in the column order InitClass creates:
        ''' CATEGORY_ID, TITLE, KEYWORDS. For example, (3, "Printing", "printer toner") yields a row
        ''' with CATEGORY_ID 3. A TITLE or KEYWORDS longer than 255 characters is rejected by the
        ''' column's MaxLength.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overloads Function AddtbKnowledgeBaseRow(ByVal CATEGORY_ID As Integer, ByVal TITLE As String, ByVal KEYWORDS As String) As tbKnowledgeBaseRow
            Dim rowtbKnowledgeBaseRow As tbKnowledgeBaseRow = CType(Me.NewRow, tbKnowledgeBaseRow)
            Dim columnValuesArray() As Object = New Object() {CATEGORY_ID, TITLE, KEYWORDS}
            rowtbKnowledgeBaseRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowtbKnowledgeBaseRow)
            Return rowtbKnowledgeBaseRow
        End Function

        ''' <summary>
        ''' Enumerates Rows directly, so For Each sees rows of the typed class declared as Object,
        ''' including rows marked Deleted.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' Same pattern as the set's Clone: the copied schema is rebound so the clone's column
        ''' fields reference its own columns.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As tbKnowledgeBaseDataTable = CType(MyBase.Clone, tbKnowledgeBaseDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' Lets base operations such as Clone create this typed class instead of a plain DataTable;
        ''' the cast in Clone depends on it.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New tbKnowledgeBaseDataTable()
        End Function

        ''' <summary>
        ''' Lookup is by column name. A column missing from the schema leaves its field Nothing, and
        ''' the matching row property then fails when used.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Sub InitVars()
            Me.columnCATEGORY_ID = MyBase.Columns("CATEGORY_ID")
            Me.columnTITLE = MyBase.Columns("TITLE")
            Me.columnKEYWORDS = MyBase.Columns("KEYWORDS")
        End Sub

        ''' <summary>
        ''' The order in which the columns are added fixes their ItemArray positions. The
        ''' constraints come after: no column accepts DBNull, and TITLE and KEYWORDS hold at most
        ''' 255 characters.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Private Sub InitClass()
            Me.columnCATEGORY_ID = New Global.System.Data.DataColumn("CATEGORY_ID", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCATEGORY_ID)
            Me.columnTITLE = New Global.System.Data.DataColumn("TITLE", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTITLE)
            Me.columnKEYWORDS = New Global.System.Data.DataColumn("KEYWORDS", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnKEYWORDS)
            Me.columnCATEGORY_ID.AllowDBNull = False
            Me.columnTITLE.AllowDBNull = False
            Me.columnTITLE.MaxLength = 255
            Me.columnKEYWORDS.AllowDBNull = False
            Me.columnKEYWORDS.MaxLength = 255
        End Sub

        ''' <summary>
        ''' The row is detached until passed to AddtbKnowledgeBaseRow. Its columns start as DBNull,
        ''' so reading them through the typed properties before assignment fails.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Function NewtbKnowledgeBaseRow() As tbKnowledgeBaseRow
            Return CType(Me.NewRow, tbKnowledgeBaseRow)
        End Function

        ''' <summary>
        ''' Factory hook that makes NewRow and row loading produce tbKnowledgeBaseRow objects, so
        ''' the casts to that class elsewhere succeed.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New tbKnowledgeBaseRow(builder)
        End Function

        ''' <summary>
        ''' Tells the base table which row class it creates.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(tbKnowledgeBaseRow)
        End Function

        ''' <summary>
        ''' The base call runs first, so the untyped RowChanged subscribers see the change before
        ''' the typed event fires. The typed event carries the same row, cast to the typed class,
        ''' and the same action. The three handlers below follow the same order.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent tbKnowledgeBaseRowChanged(Me, New tbKnowledgeBaseRowChangeEvent(CType(e.Row, tbKnowledgeBaseRow), e.Action))
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent tbKnowledgeBaseRowChanging(Me, New tbKnowledgeBaseRowChangeEvent(CType(e.Row, tbKnowledgeBaseRow), e.Action))
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent tbKnowledgeBaseRowDeleted(Me, New tbKnowledgeBaseRowChangeEvent(CType(e.Row, tbKnowledgeBaseRow), e.Action))
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent tbKnowledgeBaseRowDeleting(Me, New tbKnowledgeBaseRowChangeEvent(CType(e.Row, tbKnowledgeBaseRow), e.Action))
        End Sub

        ''' <summary>
        ''' Rows.Remove takes the row out of the table at once instead of marking it Deleted, so
        ''' change tracking holds no pending deletion for it afterwards.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub RemovetbKnowledgeBaseRow(ByVal row As tbKnowledgeBaseRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Schema provider for the table on its own. The sequence allows any number of lax elements
        ''' from the XML Schema namespace for an inline schema, followed by one required lax element
        ''' from the diffgram namespace for the data. Fixed attributes record the set's namespace
        ''' and the table class name. It then adds the set's XSD to xs using the same byte
        ''' comparison as GetTypedDataSetSchema.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As aquilaDataSet1 = New aquilaDataSet1()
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
            attribute2.FixedValue = "tbKnowledgeBaseDataTable"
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
                        schema = CType(schemas.Current, Global.System.Xml.Schema.XmlSchema)
                        s2.SetLength(0)
                        schema.Write(s2)
                        If (s1.Length = s2.Length) Then
                            s1.Position = 0
                            s2.Position = 0

                            Do While ((s1.Position <> s1.Length) _
                                        AndAlso (s1.ReadByte = s2.ReadByte))


                            Loop
                            If (s1.Position = s1.Length) Then
                                Return type
                            End If
                        End If

                    Loop
                Finally
                    If (Not (s1) Is Nothing) Then
                        s1.Close()
                    End If
                    If (Not (s2) Is Nothing) Then
                        s2.Close()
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
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")> _
    Public Class tbKnowledgeBaseRow
        Inherits Global.System.Data.DataRow

        ''' <summary>
        ''' Owning typed table, captured when the row is built so the properties can reach its
        ''' cached column fields.
        ''' </summary>
        Private tabletbKnowledgeBase As tbKnowledgeBaseDataTable

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tabletbKnowledgeBase = CType(Me.Table, tbKnowledgeBaseDataTable)
        End Sub

        ''' <summary>
        ''' The getter casts the stored value to Integer; a DBNull value, as on a new row before
        ''' assignment, makes the cast fail.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property CATEGORY_ID() As Integer
            Get
                Return CType(Me(Me.tabletbKnowledgeBase.CATEGORY_IDColumn), Integer)
            End Get
            Set(ByVal value As Integer)
                Me(Me.tabletbKnowledgeBase.CATEGORY_IDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Reading a DBNull TITLE fails in the cast; setting a value longer than 255 characters is
        ''' rejected by the column's MaxLength.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property TITLE() As String
            Get
                Return CType(Me(Me.tabletbKnowledgeBase.TITLEColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.tabletbKnowledgeBase.TITLEColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' Same rules as TITLE: the value must be non-null to add the row and holds at most 255
        ''' characters.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Property KEYWORDS() As String
            Get
                Return CType(Me(Me.tabletbKnowledgeBase.KEYWORDSColumn), String)
            End Get
            Set(ByVal value As String)
                Me(Me.tabletbKnowledgeBase.KEYWORDSColumn) = value
            End Set
        End Property
    End Class

    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")> _
    Public Class tbKnowledgeBaseRowChangeEvent
        Inherits Global.System.EventArgs

        ''' <summary>
        ''' Set once in the constructor and exposed read-only, so handlers cannot change which row
        ''' the event refers to.
        ''' </summary>
        Private eventRow As tbKnowledgeBaseRow

        ''' <summary>
        ''' Copied from the base DataRowChangeEventArgs, so it holds values such as Add, Change or
        ''' Delete, matching the event that fired.
        ''' </summary>
        Private eventAction As Global.System.Data.DataRowAction

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public Sub New(ByVal row As tbKnowledgeBaseRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property Row() As tbKnowledgeBaseRow
            Get
                Return Me.eventRow
            End Get
        End Property

        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
