' Defines a typed ADO.NET DataSet holding three typed DataTables, each with its own typed row
' class, row-change event argument class and handler delegate. The DataSet creates the tables in
' InitClass and caches them in fields; each table caches its columns the same way, and every typed
' row property reads or writes through those cached columns. The base can rebuild tables during
' binary or XML deserialization, cloning, XML reading or table removal, and each of these paths,
' apart from the deserialization constructor's schema-excluded branch, ends by calling InitVars,
' which re-reads the cached fields by table and column name. The schema can travel with the data
' as an XML schema string, and the shared schema-provider methods describe that schema to XML
' serialization.
Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
 Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("dtsENCUESTAS"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet")>  _
Public Class dtsENCUESTAS
    Inherits Global.System.Data.DataSet
    
    ''' <summary>
    ''' The three table fields cache the typed tables held in the base Tables collection, so the
    ''' typed properties need no lookup by name. InitClass creates them and InitVars re-reads them
    ''' whenever the collection may have been rebuilt; a field is Nothing while no table of that
    ''' name is present.
    ''' </summary>
    Private tableFORMULARIOENCUESTA_PREGUNTAS_SPC As FORMULARIOENCUESTA_PREGUNTAS_SPCDataTable
    
    Private tableFORMULARIOENCUESTA_VALORES_SPC As FORMULARIOENCUESTA_VALORES_SPCDataTable
    
    Private tableFORMULARIOENCUESTA_ENCUESTA_SPC As FORMULARIOENCUESTA_ENCUESTA_SPCDataTable
    
    ''' <summary>
    ''' Backs the overridden SchemaSerializationMode property. It starts as IncludeSchema and
    ''' InitClass sets the same value again, so a fresh instance serializes its schema together with
    ''' its data unless a caller changes the mode.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    ''' <summary>
    ''' Builds the schema with InitClass between BeginInit and EndInit, then subscribes
    ''' SchemaChanged to both the table and the relation collections so that a later removal
    ''' re-binds the cached table fields.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Sub New()
        MyBase.New
        ' BeginInit and EndInit bracket the schema build so the DataSet treats adding the three
        ' tables as a single initialization.
        Me.BeginInit
        Me.InitClass
        ' The handler is attached only after InitClass, so the three tables added there never
        ' reach SchemaChanged; only later changes to the collections do.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' Restores an instance from runtime serialization. Passing False to the base constructor stops
    ''' the base from building the schema itself, because this constructor chooses between two ways
    ''' of reading it.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        MyBase.New(info, context, false)
        ' In binary format the base has already rebuilt every table, each through its own
        ' deserialization constructor, which calls that table's InitVars. Here only the
        ' DataSet-level fields are re-bound, through InitVars(False), and the method returns
        ' before the XML path below.
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' In the XML format the schema travels as a string under the key XmlSchema. It is read
        ' before any row data because rows can only be loaded into columns that already exist.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        ' When the schema was included, it is first parsed into a plain DataSet. Only tables whose
        ' names match the three typed tables are recreated here as typed instances, through the
        ' Friend constructor, which copies table-level settings but creates no columns.
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("FORMULARIOENCUESTA_PREGUNTAS_SPC")) Is Nothing) Then
                MyBase.Tables.Add(New FORMULARIOENCUESTA_PREGUNTAS_SPCDataTable(ds.Tables("FORMULARIOENCUESTA_PREGUNTAS_SPC")))
            End If
            If (Not (ds.Tables("FORMULARIOENCUESTA_VALORES_SPC")) Is Nothing) Then
                MyBase.Tables.Add(New FORMULARIOENCUESTA_VALORES_SPCDataTable(ds.Tables("FORMULARIOENCUESTA_VALORES_SPC")))
            End If
            If (Not (ds.Tables("FORMULARIOENCUESTA_ENCUESTA_SPC")) Is Nothing) Then
                MyBase.Tables.Add(New FORMULARIOENCUESTA_ENCUESTA_SPCDataTable(ds.Tables("FORMULARIOENCUESTA_ENCUESTA_SPC")))
            End If
            ' DataSet-level settings are copied from the parsed schema before the merge, so the
            ' merge runs with the source's case sensitivity, locale and constraint enforcement.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge with MissingSchemaAction.Add fills the still-empty typed tables with the
            ' parsed columns, and InitVars then binds the typed table and column fields to the
            ' result. Calling InitVars before the merge would leave every column field Nothing.
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            ' With the schema excluded, the schema string is read straight into this instance.
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Row data is loaded last, into whichever schema the branch above produced.
        Me.GetSerializationData(info, context)
        ' As in the public constructor, the schema-change handlers are attached only after loading
        ' has finished.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    ''' <summary>
    ''' Returns the cached typed table. It is Nothing when an XML read or deserialization supplied
    ''' no table of this name, or after the table was removed from Tables.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property FORMULARIOENCUESTA_PREGUNTAS_SPC() As FORMULARIOENCUESTA_PREGUNTAS_SPCDataTable
        Get
            Return Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC
        End Get
    End Property
    
    ''' <summary>
    ''' Same cached-field access as the property above, for the second typed table.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property FORMULARIOENCUESTA_VALORES_SPC() As FORMULARIOENCUESTA_VALORES_SPCDataTable
        Get
            Return Me.tableFORMULARIOENCUESTA_VALORES_SPC
        End Get
    End Property
    
    ''' <summary>
    ''' Same cached-field access for the third typed table, which FindByIDFormulario and the row
    ''' classes work against.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property FORMULARIOENCUESTA_ENCUESTA_SPC() As FORMULARIOENCUESTA_ENCUESTA_SPCDataTable
        Get
            Return Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC
        End Get
    End Property
    
    ''' <summary>
    ''' Stores the mode in a private field rather than in the base. Clone copies it explicitly for
    ''' that reason, and InitClass resets it to IncludeSchema.
    ''' </summary>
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
    
    ''' <summary>
    ''' Returns the same base collection while hiding it from designer code serialization, so the
    ''' tables are persisted through the schema rather than as designer code.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    ''' <summary>
    ''' Hides Relations from designer serialization in the same way. InitClass adds no relation, so
    ''' this collection starts empty.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    ''' <summary>
    ''' The base DataSet calls this hook when it needs a derived class to build its own schema. It
    ''' runs the same InitClass as the public constructor, between BeginInit and EndInit.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' The base Clone copies the structure into a new dtsENCUESTAS. InitVars then points the copy's
    ''' cached table and column fields at the tables the copy actually holds, and the serialization
    ''' mode is copied by hand because it lives in a private field.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        Dim cln As dtsENCUESTAS = CType(MyBase.Clone,dtsENCUESTAS)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    ''' <summary>
    ''' Returns False so designers do not write Tables into code; the schema built by InitClass
    ''' already defines the tables.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    ''' <summary>
    ''' Returns False for Relations for the same reason as for Tables.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    ''' <summary>
    ''' Reads the DataSet from XML during XML serialization. If the stream carries its own schema,
    ''' the instance is reset and rebuilt with the same wrap, copy and merge steps as the
    ''' deserialization constructor. Otherwise the XML is read into the existing schema.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset clears the current tables, so the typed tables can be added again below
            ' without clashing with a table of the same name.
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet
            ' ReadXml on the plain DataSet takes in both the inline schema and the rows, so the
            ' merge further down brings data as well as columns.
            ds.ReadXml(reader)
            If (Not (ds.Tables("FORMULARIOENCUESTA_PREGUNTAS_SPC")) Is Nothing) Then
                MyBase.Tables.Add(New FORMULARIOENCUESTA_PREGUNTAS_SPCDataTable(ds.Tables("FORMULARIOENCUESTA_PREGUNTAS_SPC")))
            End If
            If (Not (ds.Tables("FORMULARIOENCUESTA_VALORES_SPC")) Is Nothing) Then
                MyBase.Tables.Add(New FORMULARIOENCUESTA_VALORES_SPCDataTable(ds.Tables("FORMULARIOENCUESTA_VALORES_SPC")))
            End If
            If (Not (ds.Tables("FORMULARIOENCUESTA_ENCUESTA_SPC")) Is Nothing) Then
                MyBase.Tables.Add(New FORMULARIOENCUESTA_ENCUESTA_SPCDataTable(ds.Tables("FORMULARIOENCUESTA_ENCUESTA_SPC")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' The merge copies both schema and rows into the typed tables. InitVars must follow,
            ' or the typed properties would still point at the fields left by Reset.
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            Me.InitVars
        Else
            ' Without an inline schema the XML is read against the tables InitClass created, and
            ' InitVars refreshes the cached fields afterwards.
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    ''' <summary>
    ''' Writes this instance's schema to an in-memory stream and parses it back as an XmlSchema
    ''' object for the XML serialization infrastructure. GetTypedDataSetSchema and each table's
    ''' GetTypedTableSchema call it on a fresh instance.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        ' Rewinds the stream to 0 after writing. Without this, the reader would start at the end
        ' of the stream and find no schema.
        stream.Position = 0
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    ''' <summary>
    ''' Shorthand that also makes each present table re-bind its column fields.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    ''' <summary>
    ''' Re-reads each table field by name from the base collection. When initTable is True, each
    ''' present table also re-binds its column fields. A missing name leaves the field Nothing and
    ''' skips that table's call. A table stored under one of these names must be of the typed class,
    ''' or the CType throws InvalidCastException.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC = CType(MyBase.Tables("FORMULARIOENCUESTA_PREGUNTAS_SPC"),FORMULARIOENCUESTA_PREGUNTAS_SPCDataTable)
        If (initTable = true) Then
            If (Not (Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC) Is Nothing) Then
                Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC.InitVars
            End If
        End If
        Me.tableFORMULARIOENCUESTA_VALORES_SPC = CType(MyBase.Tables("FORMULARIOENCUESTA_VALORES_SPC"),FORMULARIOENCUESTA_VALORES_SPCDataTable)
        If (initTable = true) Then
            If (Not (Me.tableFORMULARIOENCUESTA_VALORES_SPC) Is Nothing) Then
                Me.tableFORMULARIOENCUESTA_VALORES_SPC.InitVars
            End If
        End If
        Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC = CType(MyBase.Tables("FORMULARIOENCUESTA_ENCUESTA_SPC"),FORMULARIOENCUESTA_ENCUESTA_SPCDataTable)
        If (initTable = true) Then
            If (Not (Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC) Is Nothing) Then
                Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.InitVars
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' Sets the DataSet-level name, prefix, namespace and constraint enforcement, then creates the
    ''' three typed tables in a fixed order; each table builds its own columns and key in its
    ''' constructor. InitClass adds no DataRelation, so this schema enforces no link between the
    ''' tables.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitClass()
        Me.DataSetName = "dtsENCUESTAS"
        Me.Prefix = ""
        ' This namespace is the one GetTypedDataSetSchema and the tables' GetTypedTableSchema
        ' place in the schema types they return.
        Me.Namespace = "http://tempuri.org/dtsENCUESTAS.xsd"
        ' With EnforceConstraints on, the unique key and non-null rules each table declares are
        ' checked as rows are added or changed.
        Me.EnforceConstraints = true
        ' Repeats the field's initial value, so the InitializeDerivedDataSet path also ends in
        ' IncludeSchema mode.
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC = New FORMULARIOENCUESTA_PREGUNTAS_SPCDataTable
        MyBase.Tables.Add(Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC)
        Me.tableFORMULARIOENCUESTA_VALORES_SPC = New FORMULARIOENCUESTA_VALORES_SPCDataTable
        MyBase.Tables.Add(Me.tableFORMULARIOENCUESTA_VALORES_SPC)
        Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC = New FORMULARIOENCUESTA_ENCUESTA_SPCDataTable
        MyBase.Tables.Add(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC)
    End Sub
    
    ''' <summary>
    ''' Each of these three returns False so designers do not serialize the typed table properties
    ''' separately from the schema.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeFORMULARIOENCUESTA_PREGUNTAS_SPC() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeFORMULARIOENCUESTA_VALORES_SPC() As Boolean
        Return false
    End Function
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeFORMULARIOENCUESTA_ENCUESTA_SPC() As Boolean
        Return false
    End Function
    
    ''' <summary>
    ''' Handles changes to both the table and the relation collections. Only a Remove action
    ''' triggers InitVars, so after a table is removed its field becomes Nothing instead of still
    ''' pointing at a table no longer in the DataSet. Add and Refresh actions are ignored.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    ''' <summary>
    ''' Named by the XmlSchemaProvider attribute on the class. It adds the schema of a fresh
    ''' instance to the given set and returns a complex type whose sequence holds a single any
    ''' element limited to the DataSet's namespace, so the added schema describes the serialized
    ''' content.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As dtsENCUESTAS = New dtsENCUESTAS
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function
    
    ''' <summary>
    ''' Handler signature for the first table's typed row events. The two delegates below play the
    ''' same role for the other two tables.
    ''' </summary>
    Public Delegate Sub FORMULARIOENCUESTA_PREGUNTAS_SPCRowChangeEventHandler(ByVal sender As Object, ByVal e As FORMULARIOENCUESTA_PREGUNTAS_SPCRowChangeEvent)
    
    Public Delegate Sub FORMULARIOENCUESTA_VALORES_SPCRowChangeEventHandler(ByVal sender As Object, ByVal e As FORMULARIOENCUESTA_VALORES_SPCRowChangeEvent)
    
    Public Delegate Sub FORMULARIOENCUESTA_ENCUESTA_SPCRowChangeEventHandler(ByVal sender As Object, ByVal e As FORMULARIOENCUESTA_ENCUESTA_SPCRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class FORMULARIOENCUESTA_PREGUNTAS_SPCDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        ''' <summary>
        ''' Column references cached by InitClass and re-read by InitVars. The typed row properties
        ''' index the row with them, so they must be the columns actually present in this table.
        ''' </summary>
        Private columnIDCuestion As Global.System.Data.DataColumn
        
        Private columnRequerida As Global.System.Data.DataColumn
        
        Private columnTipo As Global.System.Data.DataColumn
        
        Private columnOrden As Global.System.Data.DataColumn
        
        Private columnOtroValor As Global.System.Data.DataColumn
        
        Private columnTexto As Global.System.Data.DataColumn
        
        Private columnObservaciones As Global.System.Data.DataColumn
        
        ''' <summary>
        ''' Sets the table name that the DataSet's InitVars uses to look up the table, then builds
        ''' the columns and key between BeginInit and EndInit.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "FORMULARIOENCUESTA_PREGUNTAS_SPC"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        ''' <summary>
        ''' Called by the DataSet when it rebuilds from a parsed schema. It copies the name, prefix
        ''' and minimum capacity, plus any case sensitivity, locale or namespace that differ from
        ''' the source table's DataSet, but creates no columns; the later Merge supplies them and
        ''' InitVars binds them. The source table must belong to a DataSet, because its DataSet
        ''' settings are compared.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their ToString names, so a table whose culture has the same
            ' name as its DataSet's keeps the inherited locale.
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        ''' <summary>
        ''' Binary deserialization path: the base restores columns and rows, then InitVars binds the
        ''' cached column fields to them.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property IDCuestionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIDCuestion
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property RequeridaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRequerida
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TipoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTipo
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property OrdenColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrden
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property OtroValorColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOtroValor
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TextoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTexto
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ObservacionesColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnObservaciones
            End Get
        End Property
        
        ''' <summary>
        ''' Row count taken from Rows, which includes rows marked Deleted until their changes are
        ''' accepted.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        ''' <summary>
        ''' Typed access by position in Rows; an index outside 0 to Count - 1 throws, and the cast
        ''' holds because NewRowFromBuilder makes every row of this table a
        ''' FORMULARIOENCUESTA_PREGUNTAS_SPCRow.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As FORMULARIOENCUESTA_PREGUNTAS_SPCRow
            Get
                Return CType(Me.Rows(index),FORMULARIOENCUESTA_PREGUNTAS_SPCRow)
            End Get
        End Property
        
        ''' <summary>
        ''' Typed counterparts of the DataTable row events. The On... overrides below raise them
        ''' after the base events, and only when a handler is attached.
        ''' </summary>
        Public Event FORMULARIOENCUESTA_PREGUNTAS_SPCRowChanging As FORMULARIOENCUESTA_PREGUNTAS_SPCRowChangeEventHandler
        
        Public Event FORMULARIOENCUESTA_PREGUNTAS_SPCRowChanged As FORMULARIOENCUESTA_PREGUNTAS_SPCRowChangeEventHandler
        
        Public Event FORMULARIOENCUESTA_PREGUNTAS_SPCRowDeleting As FORMULARIOENCUESTA_PREGUNTAS_SPCRowChangeEventHandler
        
        Public Event FORMULARIOENCUESTA_PREGUNTAS_SPCRowDeleted As FORMULARIOENCUESTA_PREGUNTAS_SPCRowChangeEventHandler
        
        ''' <summary>
        ''' Adds a row built with NewFORMULARIOENCUESTA_PREGUNTAS_SPCRow. Rows.Add throws if the row
        ''' already belongs to a table, and the key, non-null and length rules are checked at this
        ''' point.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddFORMULARIOENCUESTA_PREGUNTAS_SPCRow(ByVal row As FORMULARIOENCUESTA_PREGUNTAS_SPCRow)
            Me.Rows.Add(row)
        End Sub
        
        ''' <summary>
        ''' Builds a row, fills it in column order and adds it. The Nothing in the first slot leaves
        ''' IDCuestion to the AutoIncrement counter, and the other slots must follow the column
        ''' order set in InitClass. For example, on an empty table, a call with (True, 3, 1, False,
        ''' "Q", Nothing) yields IDCuestion 0 with the default seed 0 and step 1, a second call
        ''' yields 1, and Observaciones stays DBNull.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddFORMULARIOENCUESTA_PREGUNTAS_SPCRow(ByVal Requerida As Boolean, ByVal Tipo As Byte, ByVal Orden As Integer, ByVal OtroValor As Boolean, ByVal Texto As String, ByVal Observaciones As String) As FORMULARIOENCUESTA_PREGUNTAS_SPCRow
            Dim rowFORMULARIOENCUESTA_PREGUNTAS_SPCRow As FORMULARIOENCUESTA_PREGUNTAS_SPCRow = CType(Me.NewRow,FORMULARIOENCUESTA_PREGUNTAS_SPCRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, Requerida, Tipo, Orden, OtroValor, Texto, Observaciones}
            rowFORMULARIOENCUESTA_PREGUNTAS_SPCRow.ItemArray = columnValuesArray
            ' A Nothing Texto, or a Texto longer than 255 characters, breaks the column rules, and
            ' the row is refused with an exception instead of being added.
            Me.Rows.Add(rowFORMULARIOENCUESTA_PREGUNTAS_SPCRow)
            Return rowFORMULARIOENCUESTA_PREGUNTAS_SPCRow
        End Function
        
        ''' <summary>
        ''' Looks up the row through the primary key declared in InitClass and returns Nothing when
        ''' no row has that IDCuestion.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByIDCuestion(ByVal IDCuestion As Integer) As FORMULARIOENCUESTA_PREGUNTAS_SPCRow
            Return CType(Me.Rows.Find(New Object() {IDCuestion}),FORMULARIOENCUESTA_PREGUNTAS_SPCRow)
        End Function
        
        ''' <summary>
        ''' Enumerates Rows, so each item is a FORMULARIOENCUESTA_PREGUNTAS_SPCRow typed as Object,
        ''' which For Each callers can cast.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        ''' <summary>
        ''' The base clone copies the columns into a new instance obtained from CreateInstance, and
        ''' InitVars then points the copy's column fields at its own columns.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As FORMULARIOENCUESTA_PREGUNTAS_SPCDataTable = CType(MyBase.Clone,FORMULARIOENCUESTA_PREGUNTAS_SPCDataTable)
            cln.InitVars
            Return cln
        End Function
        
        ''' <summary>
        ''' Lets the base DataTable create copies as this typed class, so Clone and Copy results can
        ''' be cast back to it.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New FORMULARIOENCUESTA_PREGUNTAS_SPCDataTable
        End Function
        
        ''' <summary>
        ''' Re-binds the column fields by name after the columns were created or replaced elsewhere.
        ''' A column missing from the table leaves its field Nothing, and the typed row property for
        ''' it then fails.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnIDCuestion = MyBase.Columns("IDCuestion")
            Me.columnRequerida = MyBase.Columns("Requerida")
            Me.columnTipo = MyBase.Columns("Tipo")
            Me.columnOrden = MyBase.Columns("Orden")
            Me.columnOtroValor = MyBase.Columns("OtroValor")
            Me.columnTexto = MyBase.Columns("Texto")
            Me.columnObservaciones = MyBase.Columns("Observaciones")
        End Sub
        
        ''' <summary>
        ''' Creates the seven columns in the order that the value array of the add-row overload
        ''' expects, then declares the key and the column rules.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnIDCuestion = New Global.System.Data.DataColumn("IDCuestion", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIDCuestion)
            Me.columnRequerida = New Global.System.Data.DataColumn("Requerida", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRequerida)
            Me.columnTipo = New Global.System.Data.DataColumn("Tipo", GetType(Byte), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTipo)
            Me.columnOrden = New Global.System.Data.DataColumn("Orden", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrden)
            Me.columnOtroValor = New Global.System.Data.DataColumn("OtroValor", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOtroValor)
            Me.columnTexto = New Global.System.Data.DataColumn("Texto", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTexto)
            Me.columnObservaciones = New Global.System.Data.DataColumn("Observaciones", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnObservaciones)
            ' The True argument makes this unique constraint the primary key, which
            ' FindByIDCuestion relies on.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnIDCuestion}, true))
            ' IDCuestion is filled by the table's AutoIncrement counter with the default seed and
            ' step, is marked read-only and may not be null.
            Me.columnIDCuestion.AutoIncrement = true
            Me.columnIDCuestion.AllowDBNull = false
            Me.columnIDCuestion.ReadOnly = true
            Me.columnIDCuestion.Unique = true
            ' Requerida, Tipo, Orden, OtroValor and Texto must hold a value. Observaciones may be
            ' DBNull, which the row's Observaciones property returns as an empty string.
            Me.columnRequerida.AllowDBNull = false
            Me.columnTipo.AllowDBNull = false
            Me.columnOrden.AllowDBNull = false
            Me.columnOtroValor.AllowDBNull = false
            Me.columnTexto.AllowDBNull = false
            ' Length limits are checked when a value is stored: up to 255 characters for Texto and
            ' up to 500 for Observaciones.
            Me.columnTexto.MaxLength = 255
            Me.columnObservaciones.MaxLength = 500
        End Sub
        
        ''' <summary>
        ''' Creates a detached row with this table's columns; it enters Rows only through one of the
        ''' add methods. Its IDCuestion is already assigned by AutoIncrement while the other columns
        ''' are still DBNull, so reading a required property before setting it throws.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewFORMULARIOENCUESTA_PREGUNTAS_SPCRow() As FORMULARIOENCUESTA_PREGUNTAS_SPCRow
            Return CType(Me.NewRow,FORMULARIOENCUESTA_PREGUNTAS_SPCRow)
        End Function
        
        ''' <summary>
        ''' The base NewRow calls this, which is why the casts to
        ''' FORMULARIOENCUESTA_PREGUNTAS_SPCRow in this class succeed.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New FORMULARIOENCUESTA_PREGUNTAS_SPCRow(builder)
        End Function
        
        ''' <summary>
        ''' Tells the base which row class this table produces, consistent with NewRowFromBuilder.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(FORMULARIOENCUESTA_PREGUNTAS_SPCRow)
        End Function
        
        ''' <summary>
        ''' Calls the base first, so the untyped RowChanged handlers run before the typed one. The
        ''' typed event wraps the same row and action.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.FORMULARIOENCUESTA_PREGUNTAS_SPCRowChangedEvent) Is Nothing) Then
                RaiseEvent FORMULARIOENCUESTA_PREGUNTAS_SPCRowChanged(Me, New FORMULARIOENCUESTA_PREGUNTAS_SPCRowChangeEvent(CType(e.Row,FORMULARIOENCUESTA_PREGUNTAS_SPCRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' RowChanging runs before the change is committed, so an exception thrown by a typed
        ''' handler here stops the change, as it would for the untyped event.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.FORMULARIOENCUESTA_PREGUNTAS_SPCRowChangingEvent) Is Nothing) Then
                RaiseEvent FORMULARIOENCUESTA_PREGUNTAS_SPCRowChanging(Me, New FORMULARIOENCUESTA_PREGUNTAS_SPCRowChangeEvent(CType(e.Row,FORMULARIOENCUESTA_PREGUNTAS_SPCRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Raised after the row has been marked deleted; the wrapped row is the same object, now in
        ''' the Deleted state.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.FORMULARIOENCUESTA_PREGUNTAS_SPCRowDeletedEvent) Is Nothing) Then
                RaiseEvent FORMULARIOENCUESTA_PREGUNTAS_SPCRowDeleted(Me, New FORMULARIOENCUESTA_PREGUNTAS_SPCRowChangeEvent(CType(e.Row,FORMULARIOENCUESTA_PREGUNTAS_SPCRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Raised before the row is marked deleted, with the base event going first as in the other
        ''' overrides.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.FORMULARIOENCUESTA_PREGUNTAS_SPCRowDeletingEvent) Is Nothing) Then
                RaiseEvent FORMULARIOENCUESTA_PREGUNTAS_SPCRowDeleting(Me, New FORMULARIOENCUESTA_PREGUNTAS_SPCRowChangeEvent(CType(e.Row,FORMULARIOENCUESTA_PREGUNTAS_SPCRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Rows.Remove takes the row out of the collection at once, rather than marking it Deleted
        ''' as DataRow.Delete does, so the removal is not kept as a pending change.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveFORMULARIOENCUESTA_PREGUNTAS_SPCRow(ByVal row As FORMULARIOENCUESTA_PREGUNTAS_SPCRow)
            Me.Rows.Remove(row)
        End Sub
        
        ''' <summary>
        ''' Named by the table's XmlSchemaProvider attribute. It adds the full DataSet schema from a
        ''' fresh instance to the set and returns a type whose sequence allows any number of
        ''' elements from the XML Schema namespace, followed by at least one diffgram element, with
        ''' fixed attributes naming the DataSet namespace and this table class.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence
            Dim ds As dtsENCUESTAS = New dtsENCUESTAS
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue is how an XmlSchemaParticle expresses an unbounded MaxOccurs.
            any1.MaxOccurs = Decimal.MaxValue
            ' Lax processing validates these elements only where a matching schema is known.
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            ' This fixed value must match the class name, since it identifies which typed table
            ' the schema type stands for.
            attribute2.FixedValue = "FORMULARIOENCUESTA_PREGUNTAS_SPCDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class FORMULARIOENCUESTA_VALORES_SPCDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        ''' <summary>
        ''' Cached column references for the second table. IDValor is its key, while IDCuestion is
        ''' an ordinary required Integer column.
        ''' </summary>
        Private columnIDCuestion As Global.System.Data.DataColumn
        
        Private columnIDValor As Global.System.Data.DataColumn
        
        Private columnOrden As Global.System.Data.DataColumn
        
        Private columnOtroValor As Global.System.Data.DataColumn
        
        Private columnTextoValor As Global.System.Data.DataColumn
        
        ''' <summary>
        ''' Sets the table name that the DataSet's InitVars looks the table up by, then builds
        ''' columns and key inside BeginInit and EndInit.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "FORMULARIOENCUESTA_VALORES_SPC"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        ''' <summary>
        ''' Rebuild constructor used by the DataSet: it copies the table-level settings that differ
        ''' from the source DataSet and leaves the columns to the later Merge and InitVars.
        ''' </summary>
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
        
        ''' <summary>
        ''' Binary deserialization path: the base restores columns and rows, and InitVars binds the
        ''' column fields.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property IDCuestionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIDCuestion
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property IDValorColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIDValor
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property OrdenColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrden
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property OtroValorColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOtroValor
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TextoValorColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTextoValor
            End Get
        End Property
        
        ''' <summary>
        ''' Row count from Rows, including rows marked Deleted until their changes are accepted.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        ''' <summary>
        ''' Typed access by position in Rows; an out-of-range index throws.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As FORMULARIOENCUESTA_VALORES_SPCRow
            Get
                Return CType(Me.Rows(index),FORMULARIOENCUESTA_VALORES_SPCRow)
            End Get
        End Property
        
        ''' <summary>
        ''' Typed row events raised by the On... overrides below, after the base events, only when a
        ''' handler is attached.
        ''' </summary>
        Public Event FORMULARIOENCUESTA_VALORES_SPCRowChanging As FORMULARIOENCUESTA_VALORES_SPCRowChangeEventHandler
        
        Public Event FORMULARIOENCUESTA_VALORES_SPCRowChanged As FORMULARIOENCUESTA_VALORES_SPCRowChangeEventHandler
        
        Public Event FORMULARIOENCUESTA_VALORES_SPCRowDeleting As FORMULARIOENCUESTA_VALORES_SPCRowChangeEventHandler
        
        Public Event FORMULARIOENCUESTA_VALORES_SPCRowDeleted As FORMULARIOENCUESTA_VALORES_SPCRowChangeEventHandler
        
        ''' <summary>
        ''' Adds a row built with NewFORMULARIOENCUESTA_VALORES_SPCRow; the key and non-null rules
        ''' are checked as it is added.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddFORMULARIOENCUESTA_VALORES_SPCRow(ByVal row As FORMULARIOENCUESTA_VALORES_SPCRow)
            Me.Rows.Add(row)
        End Sub
        
        ''' <summary>
        ''' The value array follows the InitClass order: IDCuestion first, then Nothing for IDValor
        ''' so the AutoIncrement counter assigns it. With the default seed and step, adding (5, 1,
        ''' False, "A") and then (5, 2, True, "B") to an empty table gives IDValor 0 and 1, both
        ''' carrying IDCuestion 5. Nothing in this table checks that the value 5 exists elsewhere.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddFORMULARIOENCUESTA_VALORES_SPCRow(ByVal IDCuestion As Integer, ByVal Orden As Integer, ByVal OtroValor As Boolean, ByVal TextoValor As String) As FORMULARIOENCUESTA_VALORES_SPCRow
            Dim rowFORMULARIOENCUESTA_VALORES_SPCRow As FORMULARIOENCUESTA_VALORES_SPCRow = CType(Me.NewRow,FORMULARIOENCUESTA_VALORES_SPCRow)
            Dim columnValuesArray() As Object = New Object() {IDCuestion, Nothing, Orden, OtroValor, TextoValor}
            rowFORMULARIOENCUESTA_VALORES_SPCRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowFORMULARIOENCUESTA_VALORES_SPCRow)
            Return rowFORMULARIOENCUESTA_VALORES_SPCRow
        End Function
        
        ''' <summary>
        ''' Primary-key lookup on IDValor; returns Nothing when no row matches.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByIDValor(ByVal IDValor As Integer) As FORMULARIOENCUESTA_VALORES_SPCRow
            Return CType(Me.Rows.Find(New Object() {IDValor}),FORMULARIOENCUESTA_VALORES_SPCRow)
        End Function
        
        ''' <summary>
        ''' Enumerates Rows, so items are FORMULARIOENCUESTA_VALORES_SPCRow objects typed as Object.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        ''' <summary>
        ''' The copy comes from CreateInstance, and InitVars points its column fields at its own
        ''' columns.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As FORMULARIOENCUESTA_VALORES_SPCDataTable = CType(MyBase.Clone,FORMULARIOENCUESTA_VALORES_SPCDataTable)
            cln.InitVars
            Return cln
        End Function
        
        ''' <summary>
        ''' Makes copies built by the base typed as this class.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New FORMULARIOENCUESTA_VALORES_SPCDataTable
        End Function
        
        ''' <summary>
        ''' Re-binds the five column fields by name; a missing column leaves its field Nothing.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnIDCuestion = MyBase.Columns("IDCuestion")
            Me.columnIDValor = MyBase.Columns("IDValor")
            Me.columnOrden = MyBase.Columns("Orden")
            Me.columnOtroValor = MyBase.Columns("OtroValor")
            Me.columnTextoValor = MyBase.Columns("TextoValor")
        End Sub
        
        ''' <summary>
        ''' Creates the columns in the order the add-row overload's value array expects.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnIDCuestion = New Global.System.Data.DataColumn("IDCuestion", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIDCuestion)
            Me.columnIDValor = New Global.System.Data.DataColumn("IDValor", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIDValor)
            Me.columnOrden = New Global.System.Data.DataColumn("Orden", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrden)
            Me.columnOtroValor = New Global.System.Data.DataColumn("OtroValor", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOtroValor)
            Me.columnTextoValor = New Global.System.Data.DataColumn("TextoValor", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTextoValor)
            ' The primary key is IDValor, the second column, not the first.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnIDValor}, true))
            ' Every column in this table is required, and TextoValor is limited to 255 characters,
            ' so this table's row class has no IsNull or SetNull helpers.
            Me.columnIDCuestion.AllowDBNull = false
            Me.columnIDValor.AutoIncrement = true
            Me.columnIDValor.AllowDBNull = false
            Me.columnIDValor.ReadOnly = true
            Me.columnIDValor.Unique = true
            Me.columnOrden.AllowDBNull = false
            Me.columnOtroValor.AllowDBNull = false
            Me.columnTextoValor.AllowDBNull = false
            Me.columnTextoValor.MaxLength = 255
        End Sub
        
        ''' <summary>
        ''' Creates a detached row. IDValor is assigned at once by AutoIncrement; the other columns
        ''' stay DBNull until set, and reading them before that throws.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewFORMULARIOENCUESTA_VALORES_SPCRow() As FORMULARIOENCUESTA_VALORES_SPCRow
            Return CType(Me.NewRow,FORMULARIOENCUESTA_VALORES_SPCRow)
        End Function
        
        ''' <summary>
        ''' The base NewRow calls this, so every row of this table is a
        ''' FORMULARIOENCUESTA_VALORES_SPCRow.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New FORMULARIOENCUESTA_VALORES_SPCRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(FORMULARIOENCUESTA_VALORES_SPCRow)
        End Function
        
        ''' <summary>
        ''' The base event runs first, then the typed one, with the same row and action.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.FORMULARIOENCUESTA_VALORES_SPCRowChangedEvent) Is Nothing) Then
                RaiseEvent FORMULARIOENCUESTA_VALORES_SPCRowChanged(Me, New FORMULARIOENCUESTA_VALORES_SPCRowChangeEvent(CType(e.Row,FORMULARIOENCUESTA_VALORES_SPCRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Runs before the change is committed, so a typed handler that throws stops the change.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.FORMULARIOENCUESTA_VALORES_SPCRowChangingEvent) Is Nothing) Then
                RaiseEvent FORMULARIOENCUESTA_VALORES_SPCRowChanging(Me, New FORMULARIOENCUESTA_VALORES_SPCRowChangeEvent(CType(e.Row,FORMULARIOENCUESTA_VALORES_SPCRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Raised after the row is marked deleted.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.FORMULARIOENCUESTA_VALORES_SPCRowDeletedEvent) Is Nothing) Then
                RaiseEvent FORMULARIOENCUESTA_VALORES_SPCRowDeleted(Me, New FORMULARIOENCUESTA_VALORES_SPCRowChangeEvent(CType(e.Row,FORMULARIOENCUESTA_VALORES_SPCRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Raised before the row is marked deleted.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.FORMULARIOENCUESTA_VALORES_SPCRowDeletingEvent) Is Nothing) Then
                RaiseEvent FORMULARIOENCUESTA_VALORES_SPCRowDeleting(Me, New FORMULARIOENCUESTA_VALORES_SPCRowChangeEvent(CType(e.Row,FORMULARIOENCUESTA_VALORES_SPCRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Removes the row from the collection at once instead of marking it Deleted.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveFORMULARIOENCUESTA_VALORES_SPCRow(ByVal row As FORMULARIOENCUESTA_VALORES_SPCRow)
            Me.Rows.Remove(row)
        End Sub
        
        ''' <summary>
        ''' Same shape as the first table's schema type; only the fixed tableTypeName differs.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence
            Dim ds As dtsENCUESTAS = New dtsENCUESTAS
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "FORMULARIOENCUESTA_VALORES_SPCDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Public Class FORMULARIOENCUESTA_ENCUESTA_SPCDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        ''' <summary>
        ''' Cached column references for the third table, keyed on IDFormulario.
        ''' </summary>
        Private columnIDFormulario As Global.System.Data.DataColumn
        
        Private columnNombreFormulario As Global.System.Data.DataColumn
        
        Private columnNombre As Global.System.Data.DataColumn
        
        Private columnDescripcion As Global.System.Data.DataColumn
        
        Private columnObservaciones As Global.System.Data.DataColumn
        
        Private columnMensajeFin As Global.System.Data.DataColumn
        
        Private columnCuestionRequeridaIdioma As Global.System.Data.DataColumn
        
        ''' <summary>
        ''' Sets the table name InitVars relies on, then builds columns and key between BeginInit
        ''' and EndInit.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "FORMULARIOENCUESTA_ENCUESTA_SPC"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        ''' <summary>
        ''' Rebuild constructor used by the DataSet: it copies differing table-level settings and
        ''' leaves the columns to the later Merge and InitVars.
        ''' </summary>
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
        
        ''' <summary>
        ''' Binary deserialization path: the base restores columns and rows, then InitVars binds the
        ''' column fields.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property IDFormularioColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIDFormulario
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property NombreFormularioColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNombreFormulario
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property NombreColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNombre
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property DescripcionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnDescripcion
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property ObservacionesColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnObservaciones
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property MensajeFinColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnMensajeFin
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property CuestionRequeridaIdiomaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnCuestionRequeridaIdioma
            End Get
        End Property
        
        ''' <summary>
        ''' Row count from Rows, including rows marked Deleted until their changes are accepted.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        ''' <summary>
        ''' Typed access by position in Rows; an out-of-range index throws.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As FORMULARIOENCUESTA_ENCUESTA_SPCRow
            Get
                Return CType(Me.Rows(index),FORMULARIOENCUESTA_ENCUESTA_SPCRow)
            End Get
        End Property
        
        ''' <summary>
        ''' Typed row events raised by the On... overrides below, after the base events, only when a
        ''' handler is attached.
        ''' </summary>
        Public Event FORMULARIOENCUESTA_ENCUESTA_SPCRowChanging As FORMULARIOENCUESTA_ENCUESTA_SPCRowChangeEventHandler
        
        Public Event FORMULARIOENCUESTA_ENCUESTA_SPCRowChanged As FORMULARIOENCUESTA_ENCUESTA_SPCRowChangeEventHandler
        
        Public Event FORMULARIOENCUESTA_ENCUESTA_SPCRowDeleting As FORMULARIOENCUESTA_ENCUESTA_SPCRowChangeEventHandler
        
        Public Event FORMULARIOENCUESTA_ENCUESTA_SPCRowDeleted As FORMULARIOENCUESTA_ENCUESTA_SPCRowChangeEventHandler
        
        ''' <summary>
        ''' Adds a row built with NewFORMULARIOENCUESTA_ENCUESTA_SPCRow; the key, non-null and
        ''' length rules are checked here.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddFORMULARIOENCUESTA_ENCUESTA_SPCRow(ByVal row As FORMULARIOENCUESTA_ENCUESTA_SPCRow)
            Me.Rows.Add(row)
        End Sub
        
        ''' <summary>
        ''' The Nothing in the first slot lets IDFormulario come from AutoIncrement.
        ''' NombreFormulario and Nombre must be non-null and within 100 and 255 characters
        ''' respectively, while the other four may be Nothing and then stay DBNull. On an empty
        ''' table the first call yields IDFormulario 0 with the default seed and step.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddFORMULARIOENCUESTA_ENCUESTA_SPCRow(ByVal NombreFormulario As String, ByVal Nombre As String, ByVal Descripcion As String, ByVal Observaciones As String, ByVal MensajeFin As String, ByVal CuestionRequeridaIdioma As String) As FORMULARIOENCUESTA_ENCUESTA_SPCRow
            Dim rowFORMULARIOENCUESTA_ENCUESTA_SPCRow As FORMULARIOENCUESTA_ENCUESTA_SPCRow = CType(Me.NewRow,FORMULARIOENCUESTA_ENCUESTA_SPCRow)
            Dim columnValuesArray() As Object = New Object() {Nothing, NombreFormulario, Nombre, Descripcion, Observaciones, MensajeFin, CuestionRequeridaIdioma}
            rowFORMULARIOENCUESTA_ENCUESTA_SPCRow.ItemArray = columnValuesArray
            Me.Rows.Add(rowFORMULARIOENCUESTA_ENCUESTA_SPCRow)
            Return rowFORMULARIOENCUESTA_ENCUESTA_SPCRow
        End Function
        
        ''' <summary>
        ''' Primary-key lookup on IDFormulario; returns Nothing when no row matches.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByIDFormulario(ByVal IDFormulario As Integer) As FORMULARIOENCUESTA_ENCUESTA_SPCRow
            Return CType(Me.Rows.Find(New Object() {IDFormulario}),FORMULARIOENCUESTA_ENCUESTA_SPCRow)
        End Function
        
        ''' <summary>
        ''' Enumerates Rows, so items are FORMULARIOENCUESTA_ENCUESTA_SPCRow objects typed as
        ''' Object.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        ''' <summary>
        ''' The copy comes from CreateInstance, and InitVars points its column fields at its own
        ''' columns.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As FORMULARIOENCUESTA_ENCUESTA_SPCDataTable = CType(MyBase.Clone,FORMULARIOENCUESTA_ENCUESTA_SPCDataTable)
            cln.InitVars
            Return cln
        End Function
        
        ''' <summary>
        ''' Makes copies built by the base typed as this class.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New FORMULARIOENCUESTA_ENCUESTA_SPCDataTable
        End Function
        
        ''' <summary>
        ''' Re-binds the seven column fields by name; a missing column leaves its field Nothing.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnIDFormulario = MyBase.Columns("IDFormulario")
            Me.columnNombreFormulario = MyBase.Columns("NombreFormulario")
            Me.columnNombre = MyBase.Columns("Nombre")
            Me.columnDescripcion = MyBase.Columns("Descripcion")
            Me.columnObservaciones = MyBase.Columns("Observaciones")
            Me.columnMensajeFin = MyBase.Columns("MensajeFin")
            Me.columnCuestionRequeridaIdioma = MyBase.Columns("CuestionRequeridaIdioma")
        End Sub
        
        ''' <summary>
        ''' Creates the columns in the order the add-row overload's value array expects, then
        ''' declares the key and column rules.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnIDFormulario = New Global.System.Data.DataColumn("IDFormulario", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIDFormulario)
            Me.columnNombreFormulario = New Global.System.Data.DataColumn("NombreFormulario", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNombreFormulario)
            Me.columnNombre = New Global.System.Data.DataColumn("Nombre", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNombre)
            Me.columnDescripcion = New Global.System.Data.DataColumn("Descripcion", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnDescripcion)
            Me.columnObservaciones = New Global.System.Data.DataColumn("Observaciones", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnObservaciones)
            Me.columnMensajeFin = New Global.System.Data.DataColumn("MensajeFin", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnMensajeFin)
            Me.columnCuestionRequeridaIdioma = New Global.System.Data.DataColumn("CuestionRequeridaIdioma", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnCuestionRequeridaIdioma)
            ' The True argument makes IDFormulario the primary key used by FindByIDFormulario.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnIDFormulario}, true))
            ' IDFormulario is filled by the AutoIncrement counter, is marked read-only and may not
            ' be null.
            Me.columnIDFormulario.AutoIncrement = true
            Me.columnIDFormulario.AllowDBNull = false
            Me.columnIDFormulario.ReadOnly = true
            Me.columnIDFormulario.Unique = true
            ' Only IDFormulario, NombreFormulario and Nombre are required. The limits are 100
            ' characters for NombreFormulario, 255 for Nombre, 500 for Descripcion, 255 for
            ' Observaciones and 500 for MensajeFin; CuestionRequeridaIdioma gets no MaxLength
            ' here.
            Me.columnNombreFormulario.AllowDBNull = false
            Me.columnNombreFormulario.MaxLength = 100
            Me.columnNombre.AllowDBNull = false
            Me.columnNombre.MaxLength = 255
            Me.columnDescripcion.MaxLength = 500
            Me.columnObservaciones.MaxLength = 255
            Me.columnMensajeFin.MaxLength = 500
        End Sub
        
        ''' <summary>
        ''' Creates a detached row with IDFormulario already assigned and every other column DBNull
        ''' until set.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewFORMULARIOENCUESTA_ENCUESTA_SPCRow() As FORMULARIOENCUESTA_ENCUESTA_SPCRow
            Return CType(Me.NewRow,FORMULARIOENCUESTA_ENCUESTA_SPCRow)
        End Function
        
        ''' <summary>
        ''' The base NewRow calls this, so every row of this table is a
        ''' FORMULARIOENCUESTA_ENCUESTA_SPCRow.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New FORMULARIOENCUESTA_ENCUESTA_SPCRow(builder)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(FORMULARIOENCUESTA_ENCUESTA_SPCRow)
        End Function
        
        ''' <summary>
        ''' The base event runs first, then the typed one, with the same row and action.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.FORMULARIOENCUESTA_ENCUESTA_SPCRowChangedEvent) Is Nothing) Then
                RaiseEvent FORMULARIOENCUESTA_ENCUESTA_SPCRowChanged(Me, New FORMULARIOENCUESTA_ENCUESTA_SPCRowChangeEvent(CType(e.Row,FORMULARIOENCUESTA_ENCUESTA_SPCRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Runs before the change is committed, so a typed handler that throws stops the change.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.FORMULARIOENCUESTA_ENCUESTA_SPCRowChangingEvent) Is Nothing) Then
                RaiseEvent FORMULARIOENCUESTA_ENCUESTA_SPCRowChanging(Me, New FORMULARIOENCUESTA_ENCUESTA_SPCRowChangeEvent(CType(e.Row,FORMULARIOENCUESTA_ENCUESTA_SPCRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Raised after the row is marked deleted.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.FORMULARIOENCUESTA_ENCUESTA_SPCRowDeletedEvent) Is Nothing) Then
                RaiseEvent FORMULARIOENCUESTA_ENCUESTA_SPCRowDeleted(Me, New FORMULARIOENCUESTA_ENCUESTA_SPCRowChangeEvent(CType(e.Row,FORMULARIOENCUESTA_ENCUESTA_SPCRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Raised before the row is marked deleted.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.FORMULARIOENCUESTA_ENCUESTA_SPCRowDeletingEvent) Is Nothing) Then
                RaiseEvent FORMULARIOENCUESTA_ENCUESTA_SPCRowDeleting(Me, New FORMULARIOENCUESTA_ENCUESTA_SPCRowChangeEvent(CType(e.Row,FORMULARIOENCUESTA_ENCUESTA_SPCRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Removes the row from the collection at once instead of marking it Deleted.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveFORMULARIOENCUESTA_ENCUESTA_SPCRow(ByVal row As FORMULARIOENCUESTA_ENCUESTA_SPCRow)
            Me.Rows.Remove(row)
        End Sub
        
        ''' <summary>
        ''' Same shape as the first table's schema type; only the fixed tableTypeName differs.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence
            Dim ds As dtsENCUESTAS = New dtsENCUESTAS
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "FORMULARIOENCUESTA_ENCUESTA_SPCDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class FORMULARIOENCUESTA_PREGUNTAS_SPCRow
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' Table reference taken once in the constructor; every property indexes the row through
        ''' this table's cached column properties.
        ''' </summary>
        Private tableFORMULARIOENCUESTA_PREGUNTAS_SPC As FORMULARIOENCUESTA_PREGUNTAS_SPCDataTable
        
        ''' <summary>
        ''' Created through the table's NewRowFromBuilder, so the row is tied to that table from
        ''' creation, even before it is added to Rows.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC = CType(Me.Table,FORMULARIOENCUESTA_PREGUNTAS_SPCDataTable)
        End Sub
        
        ''' <summary>
        ''' Reads through the cached column. The setter uses the normal DataRow indexer, so the
        ''' column's read-only, unique and non-null rules apply to it.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property IDCuestion() As Integer
            Get
                Return CType(Me(Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC.IDCuestionColumn),Integer)
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC.IDCuestionColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' On a new row whose Requerida was never set, the value is DBNull and the cast throws
        ''' InvalidCastException.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Requerida() As Boolean
            Get
                Return CType(Me(Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC.RequeridaColumn),Boolean)
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC.RequeridaColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Tipo is stored as a Byte, so only values from 0 to 255 fit.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Tipo() As Byte
            Get
                Return CType(Me(Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC.TipoColumn),Byte)
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC.TipoColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' As with the other required columns, a DBNull value makes this cast throw.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Orden() As Integer
            Get
                Return CType(Me(Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC.OrdenColumn),Integer)
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC.OrdenColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property OtroValor() As Boolean
            Get
                Return CType(Me(Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC.OtroValorColumn),Boolean)
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC.OtroValorColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Text over 255 characters is refused when assigned, because of the column's MaxLength.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Texto() As String
            Get
                Return CType(Me(Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC.TextoColumn),String)
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC.TextoColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' A DBNull here is returned as String.Empty rather than raising an exception, unlike the
        ''' nullable columns of the third table. Use IsObservacionesNull to tell a stored empty
        ''' string from a null.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Observaciones() As String
            Get
                If Me.IsObservacionesNull Then
                    Return String.Empty
                Else
                    Return CType(Me(Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC.ObservacionesColumn),String)
                End If
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC.ObservacionesColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' True when Observaciones holds DBNull, which is the only state the getter reports as
        ''' String.Empty while no value is stored.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsObservacionesNull() As Boolean
            Return Me.IsNull(Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC.ObservacionesColumn)
        End Function
        
        ''' <summary>
        ''' Stores DBNull explicitly; after this the getter returns String.Empty.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetObservacionesNull()
            Me(Me.tableFORMULARIOENCUESTA_PREGUNTAS_SPC.ObservacionesColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class FORMULARIOENCUESTA_VALORES_SPCRow
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' Table reference taken once in the constructor; all five properties go through its cached
        ''' column properties.
        ''' </summary>
        Private tableFORMULARIOENCUESTA_VALORES_SPC As FORMULARIOENCUESTA_VALORES_SPCDataTable
        
        ''' <summary>
        ''' Created through the table's NewRowFromBuilder, so the row is tied to that table from
        ''' creation.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableFORMULARIOENCUESTA_VALORES_SPC = CType(Me.Table,FORMULARIOENCUESTA_VALORES_SPCDataTable)
        End Sub
        
        ''' <summary>
        ''' IDCuestion is required but not a key here; the same value may appear in any number of
        ''' rows.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property IDCuestion() As Integer
            Get
                Return CType(Me(Me.tableFORMULARIOENCUESTA_VALORES_SPC.IDCuestionColumn),Integer)
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_VALORES_SPC.IDCuestionColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' IDValor is the table's read-only, auto-incremented key.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property IDValor() As Integer
            Get
                Return CType(Me(Me.tableFORMULARIOENCUESTA_VALORES_SPC.IDValorColumn),Integer)
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_VALORES_SPC.IDValorColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Orden() As Integer
            Get
                Return CType(Me(Me.tableFORMULARIOENCUESTA_VALORES_SPC.OrdenColumn),Integer)
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_VALORES_SPC.OrdenColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property OtroValor() As Boolean
            Get
                Return CType(Me(Me.tableFORMULARIOENCUESTA_VALORES_SPC.OtroValorColumn),Boolean)
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_VALORES_SPC.OtroValorColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' TextoValor is required and limited to 255 characters. Because no column in this table
        ''' allows null, the getters here have no DBNull handling.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property TextoValor() As String
            Get
                Return CType(Me(Me.tableFORMULARIOENCUESTA_VALORES_SPC.TextoValorColumn),String)
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_VALORES_SPC.TextoValorColumn) = value
            End Set
        End Property
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class FORMULARIOENCUESTA_ENCUESTA_SPCRow
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' Table reference taken once in the constructor; all properties go through its cached
        ''' column properties.
        ''' </summary>
        Private tableFORMULARIOENCUESTA_ENCUESTA_SPC As FORMULARIOENCUESTA_ENCUESTA_SPCDataTable
        
        ''' <summary>
        ''' Created through the table's NewRowFromBuilder, so the row is tied to that table from
        ''' creation.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC = CType(Me.Table,FORMULARIOENCUESTA_ENCUESTA_SPCDataTable)
        End Sub
        
        ''' <summary>
        ''' IDFormulario is the read-only, auto-incremented key of the table.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property IDFormulario() As Integer
            Get
                Return CType(Me(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.IDFormularioColumn),Integer)
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.IDFormularioColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Required column limited to 100 characters; a DBNull on an unset new row makes the cast
        ''' throw.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property NombreFormulario() As String
            Get
                Return CType(Me(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.NombreFormularioColumn),String)
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.NombreFormularioColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Required column limited to 255 characters.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Nombre() As String
            Get
                Return CType(Me(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.NombreColumn),String)
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.NombreColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Casting DBNull to String throws InvalidCastException, which is rethrown as
        ''' StrongTypingException with a message naming the column and the table and the original
        ''' exception as inner exception. Check IsDescripcionNull first.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Descripcion() As String
            Get
                Try 
                    Return CType(Me(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.DescripcionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("El valor de la columna 'Descripcion' de la tabla 'FORMULARIOENCUESTA_ENCUESTA_SPC' "& _ 
                            "es DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.DescripcionColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same DBNull handling as Descripcion; check IsObservacionesNull before reading.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Observaciones() As String
            Get
                Try 
                    Return CType(Me(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.ObservacionesColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("El valor de la columna 'Observaciones' de la tabla 'FORMULARIOENCUESTA_ENCUESTA_SP"& _ 
                            "C' es DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.ObservacionesColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same DBNull handling; check IsMensajeFinNull before reading.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property MensajeFin() As String
            Get
                Try 
                    Return CType(Me(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.MensajeFinColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("El valor de la columna 'MensajeFin' de la tabla 'FORMULARIOENCUESTA_ENCUESTA_SPC' e"& _ 
                            "s DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.MensajeFinColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Same DBNull handling; this column has no length limit in the table.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property CuestionRequeridaIdioma() As String
            Get
                Try 
                    Return CType(Me(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.CuestionRequeridaIdiomaColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("El valor de la columna 'CuestionRequeridaIdioma' de la tabla 'FORMULARIOENCUESTA_EN"& _ 
                            "CUESTA_SPC' es DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.CuestionRequeridaIdiomaColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Is...Null and Set...Null pairs exist for the four columns of this table that allow null.
        ''' Each Set stores DBNull, after which the matching getter throws StrongTypingException.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDescripcionNull() As Boolean
            Return Me.IsNull(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.DescripcionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDescripcionNull()
            Me(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.DescripcionColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsObservacionesNull() As Boolean
            Return Me.IsNull(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.ObservacionesColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetObservacionesNull()
            Me(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.ObservacionesColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsMensajeFinNull() As Boolean
            Return Me.IsNull(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.MensajeFinColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetMensajeFinNull()
            Me(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.MensajeFinColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsCuestionRequeridaIdiomaNull() As Boolean
            Return Me.IsNull(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.CuestionRequeridaIdiomaColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetCuestionRequeridaIdiomaNull()
            Me(Me.tableFORMULARIOENCUESTA_ENCUESTA_SPC.CuestionRequeridaIdiomaColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class FORMULARIOENCUESTA_PREGUNTAS_SPCRowChangeEvent
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' Holds the row and action passed to the first table's typed events; both are set once in
        ''' the constructor and exposed read-only.
        ''' </summary>
        Private eventRow As FORMULARIOENCUESTA_PREGUNTAS_SPCRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        ''' <summary>
        ''' The row is the same object the base event carried, cast to the typed row by the table's
        ''' On... overrides.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As FORMULARIOENCUESTA_PREGUNTAS_SPCRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As FORMULARIOENCUESTA_PREGUNTAS_SPCRow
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
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class FORMULARIOENCUESTA_VALORES_SPCRowChangeEvent
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' Holds the row and action passed to the second table's typed events; both are set once
        ''' and exposed read-only.
        ''' </summary>
        Private eventRow As FORMULARIOENCUESTA_VALORES_SPCRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As FORMULARIOENCUESTA_VALORES_SPCRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As FORMULARIOENCUESTA_VALORES_SPCRow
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
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class FORMULARIOENCUESTA_ENCUESTA_SPCRowChangeEvent
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' Holds the row and action passed to the third table's typed events; both are set once and
        ''' exposed read-only.
        ''' </summary>
        Private eventRow As FORMULARIOENCUESTA_ENCUESTA_SPCRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As FORMULARIOENCUESTA_ENCUESTA_SPCRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As FORMULARIOENCUESTA_ENCUESTA_SPCRow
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
