Option Strict Off
Option Explicit On

'''<summary>
'''Represents a strongly typed in-memory cache of data.
'''</summary>
<Global.System.Serializable(),  _
 Global.System.ComponentModel.DesignerCategoryAttribute("code"),  _
 Global.System.ComponentModel.ToolboxItem(true),  _
 Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedDataSetSchema"),  _
 Global.System.Xml.Serialization.XmlRootAttribute("dtsRESULTADOS"),  _
 Global.System.ComponentModel.Design.HelpKeywordAttribute("vs.data.DataSet"),  _
 Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
Partial Public Class dtsRESULTADOS
    Inherits Global.System.Data.DataSet
    
    ''' <summary>
    ''' Typed handle on the table named FORMULARIOENCUESTA inside MyBase.Tables. InitClass sets it
    ''' when the DataSet is built. InitVars resets it after deserialization, cloning, ReadXml or a
    ''' removal, and it is Nothing whenever no table of that name is present.
    ''' </summary>
    Private tableFORMULARIOENCUESTA As FORMULARIOENCUESTADataTable
    
    ''' <summary>
    ''' Typed handle on the RESULTADOSESTADISTICAS table, kept by the same rules as
    ''' tableFORMULARIOENCUESTA: set by InitClass, reset by InitVars, and Nothing while no table of
    ''' that name is in the collection.
    ''' </summary>
    Private tableRESULTADOSESTADISTICAS As RESULTADOSESTADISTICASDataTable
    
    ''' <summary>
    ''' IncludeSchema is the default, so serialized payloads carry their schema. ExcludeSchema
    ''' requires the receiver to already have this typed class.
    ''' </summary>
    Private _schemaSerializationMode As Global.System.Data.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
    
    ''' <summary>
    ''' Builds both empty typed tables through InitClass between BeginInit and EndInit, then
    ''' subscribes SchemaChanged to the table and relation collections. The handlers are attached
    ''' after InitClass, so the two Tables.Add calls made there never reach SchemaChanged; only
    ''' later changes to the collections do.
    ''' </summary>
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
    
    ''' <summary>
    ''' Rebuilds an instance from ISerializable data. The path depends on the payload. A binary
    ''' payload is handled almost entirely by the base constructor. An XML payload stores its schema
    ''' as a string under the XmlSchema key and its rows separately, and GetSerializationData reads
    ''' those rows at the end.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
        ' Passing False as the third argument stops the base constructor from building the schema,
        ' so this constructor builds it in one of the two branches below.
        MyBase.New(info, context, false)
        ' For binary payloads only the typed table fields are rebound here. InitVars(False) leaves
        ' each table's column fields alone, because each typed table's own serialization
        ' constructor runs its InitVars.
        If (Me.IsBinarySerialized(info, context) = true) Then
            ' By now MyBase.Tables already holds the tables restored from the binary payload, so
            ' InitVars only has to cast them into the two typed fields. A table restored under one
            ' of the known names but not as the typed class would make that cast throw.
            Me.InitVars(false)
            ' The Return below skips both the XML branch and the handler registration at the end
            ' of the constructor. That is why the handlers are registered here as well.
            Dim schemaChangedHandler1 As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The schema text is read in both XML cases. The IncludeSchema branch parses it into a
        ' scratch DataSet; the other branch applies it to this instance directly.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' A plain DataSet serves as a scratch copy of the schema. This lets the known tables
            ' be created under their typed classes before any columns or rows reach this instance.
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ds.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
            ' Each known table is wrapped in its typed class before the Merge below. If a table
            ' were added after the Merge, Merge would already have created a plain DataTable with
            ' that name and the typed properties would fail to cast it.
            If (Not (ds.Tables("FORMULARIOENCUESTA")) Is Nothing) Then
                ' The copy constructor copies only table-level settings, not columns. The columns
                ' arrive through the Merge with MissingSchemaAction.Add.
                MyBase.Tables.Add(New FORMULARIOENCUESTADataTable(ds.Tables("FORMULARIOENCUESTA")))
            End If
            ' The second known table follows the same rule as the first. If the payload has no
            ' table with this name, nothing is added and the typed field is Nothing after
            ' InitVars.
            If (Not (ds.Tables("RESULTADOSESTADISTICAS")) Is Nothing) Then
                MyBase.Tables.Add(New RESULTADOSESTADISTICASDataTable(ds.Tables("RESULTADOSESTADISTICAS")))
            End If
            ' On this path InitClass is not run, because the base constructor was told not to
            ' build the schema. These assignments are therefore the only source of the DataSet
            ' name, prefix, namespace, locale and case rule.
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            ' Locale and CaseSensitive are set before the Merge, so any string comparison made
            ' while merging follows the payload's settings rather than the defaults.
            Me.CaseSensitive = ds.CaseSensitive
            ' EnforceConstraints is copied before the Merge, so the incoming data is checked with
            ' the same constraint setting that it was saved with.
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add brings in columns, constraints and any extra tables from the
            ' payload. Tables with names other than the two known ones end up as plain DataTables.
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            ' Rebinds the typed table and column fields to the objects the Merge just filled.
            ' Until this runs, the fields point at nothing.
            Me.InitVars
        Else
            ' The payload carries no schema, so the typed schema must already exist on this
            ' instance. The base class calls InitializeDerivedDataSet to build it when schema is
            ' not read from the payload.
            Me.ReadXmlSchema(New Global.System.Xml.XmlTextReader(New Global.System.IO.StringReader(strSchema)))
        End If
        ' Row data is read only after the schema is in place, so every value has a typed column to
        ' land in.
        Me.GetSerializationData(info, context)
        ' The handlers are attached only after schema and data are in place, so the table
        ' additions made above do not trigger SchemaChanged.
        Dim schemaChangedHandler As Global.System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    ''' <summary>
    ''' Returns the cached typed field instead of looking the table up in Tables on each call.
    ''' Browsable(False) hides it from property grids, and DesignerSerializationVisibility.Content
    ''' lets a designer persist the table's contents rather than the reference.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property FORMULARIOENCUESTA() As FORMULARIOENCUESTADataTable
        Get
            Return Me.tableFORMULARIOENCUESTA
        End Get
    End Property
    
    ''' <summary>
    ''' Returns whatever InitClass or the last InitVars stored. After the RESULTADOSESTADISTICAS
    ''' table is removed from Tables, this property returns Nothing.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.Browsable(false),  _
     Global.System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property RESULTADOSESTADISTICAS() As RESULTADOSESTADISTICASDataTable
        Get
            Return Me.tableRESULTADOSESTADISTICAS
        End Get
    End Property
    
    ''' <summary>
    ''' The mode is kept in the private field and set again in InitClass. Neither the
    ''' deserialization constructor nor ReadXmlSerializable reads this property; both ask the
    ''' payload which mode it was written with.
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
    ''' Shadows the base property only to hide it from designer serialization. It returns the same
    ''' base collection, so tables added or removed through it still reach SchemaChanged.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables() As Global.System.Data.DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    ''' <summary>
    ''' Like Tables, this is the base relation collection hidden from designer serialization.
    ''' InitClass defines no relations between the two tables.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.ComponentModel.DesignerSerializationVisibilityAttribute(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations() As Global.System.Data.DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    ''' <summary>
    ''' The base class calls this when it must build the typed schema itself, as in the
    ''' ExcludeSchema deserialization case. It repeats the schema build of the public constructor
    ''' but attaches no SchemaChanged handlers.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClass
        Me.EndInit
    End Sub
    
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Overrides Function Clone() As Global.System.Data.DataSet
        ' MyBase.Clone copies the schema but not the private fields, so the clone's table fields
        ' are rebound here. The serialization mode is copied by hand because it lives in a private
        ' field.
        Dim cln As dtsRESULTADOS = CType(MyBase.Clone,dtsRESULTADOS)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    ''' <summary>
    ''' Returning False keeps designers from writing the Tables collection into their serialized
    ''' output.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    ''' <summary>
    ''' Same for Relations, which remain as InitClass left them, with no entries.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    ''' <summary>
    ''' Reads the DataSet from XML for IXmlSerializable. The schema mode is detected from the XML
    ''' itself, so a document written with its inline schema takes the first branch whatever this
    ''' instance's own SchemaSerializationMode is.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As Global.System.Xml.XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = Global.System.Data.SchemaSerializationMode.IncludeSchema) Then
            ' Reset drops the current tables first. Otherwise the typed tables added below would
            ' collide by name with the existing ones.
            Me.Reset
            Dim ds As Global.System.Data.DataSet = New Global.System.Data.DataSet()
            ' The whole document, schema and rows, is read into a plain DataSet first. Its tables
            ' are then moved into this instance through the typed wrappers and Merge, following
            ' the same order as the deserialization constructor.
            ds.ReadXml(reader)
            If (Not (ds.Tables("FORMULARIOENCUESTA")) Is Nothing) Then
                MyBase.Tables.Add(New FORMULARIOENCUESTADataTable(ds.Tables("FORMULARIOENCUESTA")))
            End If
            If (Not (ds.Tables("RESULTADOSESTADISTICAS")) Is Nothing) Then
                MyBase.Tables.Add(New RESULTADOSESTADISTICASDataTable(ds.Tables("RESULTADOSESTADISTICAS")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, Global.System.Data.MissingSchemaAction.Add)
            ' Rebinds both table fields and every column field. Reset and the table additions
            ' above replaced the objects the fields pointed to, so without this the typed
            ' properties would refer to discarded tables.
            Me.InitVars
        Else
            ' With ExcludeSchema the XML is read straight into the existing typed tables, so
            ' elements that do not match the fixed schema find no column to go into.
            Me.ReadXml(reader)
            ' InitVars runs after the read so that the typed fields match whatever tables the
            ' collection holds once ReadXml returns.
            Me.InitVars
        End If
    End Sub
    
    ''' <summary>
    ''' Produces the XmlSchema of this DataSet by writing the schema into memory and parsing it
    ''' back. GetTypedDataSetSchema and both GetTypedTableSchema functions call it on a fresh
    ''' instance, so what they publish is the schema InitClass builds.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Protected Overrides Function GetSchemaSerializable() As Global.System.Xml.Schema.XmlSchema
        Dim stream As Global.System.IO.MemoryStream = New Global.System.IO.MemoryStream()
        Me.WriteXmlSchema(New Global.System.Xml.XmlTextWriter(stream, Nothing))
        ' The stream is rewound because WriteXmlSchema leaves the position at the end. Without the
        ' rewind, XmlSchema.Read would see an empty document.
        stream.Position = 0
        ' The second argument of XmlSchema.Read is the validation callback. Passing Nothing means
        ' a malformed schema surfaces as an exception rather than being reported to a handler.
        Return Global.System.Xml.Schema.XmlSchema.Read(New Global.System.Xml.XmlTextReader(stream), Nothing)
    End Function
    
    ''' <summary>
    ''' Rebinds the table fields and also each table's column fields. It is used after anything that
    ''' can replace the table objects: Clone, Merge, ReadXml and the removal of a table or relation.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    ''' <summary>
    ''' Re-reads both typed fields from MyBase.Tables by name. A missing table yields Nothing. A
    ''' table present under the name but not of the typed class makes the CType throw
    ''' InvalidCastException. With initTable False only the table fields change, and the column
    ''' fields inside each table keep their current values.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tableFORMULARIOENCUESTA = CType(MyBase.Tables("FORMULARIOENCUESTA"),FORMULARIOENCUESTADataTable)
        ' Column binding is skipped when initTable is False, as on the binary path. It is also
        ' skipped when the table is absent, so InitVars is never called on Nothing.
        If (initTable = true) Then
            If (Not (Me.tableFORMULARIOENCUESTA) Is Nothing) Then
                Me.tableFORMULARIOENCUESTA.InitVars
            End If
        End If
        Me.tableRESULTADOSESTADISTICAS = CType(MyBase.Tables("RESULTADOSESTADISTICAS"),RESULTADOSESTADISTICASDataTable)
        If (initTable = true) Then
            If (Not (Me.tableRESULTADOSESTADISTICAS) Is Nothing) Then
                Me.tableRESULTADOSESTADISTICAS.InitVars
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' Sets the DataSet-level properties and creates both typed tables with their full schema. It
    ''' is called from the public constructor and from InitializeDerivedDataSet, each time between
    ''' BeginInit and EndInit.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub InitClass()
        ' The two tables are added in this order, so Tables(0) is FORMULARIOENCUESTA and Tables(1)
        ' is RESULTADOSESTADISTICAS.
        Me.DataSetName = "dtsRESULTADOS"
        Me.Prefix = ""
        ' This namespace is copied by the schema provider functions into the wildcard and into the
        ' fixed namespace attribute. Changing it changes the XML contract that readers of the
        ' typed schema expect.
        Me.Namespace = "http://tempuri.org/dtsRESULTADOS.xsd"
        ' With constraints enforced, a duplicate IDFormulario is rejected as soon as the row is
        ' added or changed.
        Me.EnforceConstraints = true
        ' Written through the overridden property, so it lands in the same private field that
        ' already starts as IncludeSchema.
        Me.SchemaSerializationMode = Global.System.Data.SchemaSerializationMode.IncludeSchema
        ' Each table builds its own columns and constraints in its constructor, so it is complete
        ' before it joins the DataSet.
        Me.tableFORMULARIOENCUESTA = New FORMULARIOENCUESTADataTable()
        MyBase.Tables.Add(Me.tableFORMULARIOENCUESTA)
        Me.tableRESULTADOSESTADISTICAS = New RESULTADOSESTADISTICASDataTable()
        MyBase.Tables.Add(Me.tableRESULTADOSESTADISTICAS)
    End Sub
    
    ''' <summary>
    ''' Returns False so that designers do not persist FORMULARIOENCUESTA as a property value.
    ''' Designers look for methods named ShouldSerialize followed by the property name.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeFORMULARIOENCUESTA() As Boolean
        Return false
    End Function
    
    ''' <summary>
    ''' Same designer rule for the RESULTADOSESTADISTICAS property.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Function ShouldSerializeRESULTADOSESTADISTICAS() As Boolean
        Return false
    End Function
    
    ''' <summary>
    ''' Handles change events from both Tables and Relations, but only removals rebind the fields.
    ''' For example, after Tables.Remove("FORMULARIOENCUESTA"), InitVars finds no such table and the
    ''' FORMULARIOENCUESTA property returns Nothing. Additions do not rebind, so a table added later
    ''' under a known name reaches the typed fields only when InitVars next runs.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As Global.System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = Global.System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    ''' <summary>
    ''' Schema provider named in the XmlSchemaProvider attribute on the class. As a side effect it
    ''' adds the full DataSet schema to the caller's set. It returns a complex type holding a single
    ''' wildcard, and each call creates a new dtsRESULTADOS only to obtain the schema.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
    Public Shared Function GetTypedDataSetSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
        Dim ds As dtsRESULTADOS = New dtsRESULTADOS()
        Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
        ' The returned type is just a wildcard in the DataSet namespace. The real element
        ' definitions come from the schema added to xs above.
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function
    
    ''' <summary>
    ''' Signature of the four row events on FORMULARIOENCUESTADataTable. The second argument carries
    ''' the typed row together with the DataRowAction that fired the event.
    ''' </summary>
    Public Delegate Sub FORMULARIOENCUESTARowChangeEventHandler(ByVal sender As Object, ByVal e As FORMULARIOENCUESTARowChangeEvent)
    
    ''' <summary>
    ''' Signature of the four row events on RESULTADOSESTADISTICASDataTable, with the same shape as
    ''' the FORMULARIOENCUESTA delegate.
    ''' </summary>
    Public Delegate Sub RESULTADOSESTADISTICASRowChangeEventHandler(ByVal sender As Object, ByVal e As RESULTADOSESTADISTICASRowChangeEvent)
    
    '''<summary>
    '''Represents the strongly named DataTable class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0"),  _
     Global.System.Serializable(),  _
     Global.System.Xml.Serialization.XmlSchemaProviderAttribute("GetTypedTableSchema")>  _
    Partial Public Class FORMULARIOENCUESTADataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        ''' <summary>
        ''' Column references are set by InitClass when the table is built and by InitVars after
        ''' cloning or deserialization. Every typed row property reads through these fields, so a
        ''' field left Nothing breaks every accessor for its column.
        ''' </summary>
        Private columnIDFormulario As Global.System.Data.DataColumn
        
        Private columnNombreFormulario As Global.System.Data.DataColumn
        
        Private columnNombre As Global.System.Data.DataColumn
        
        Private columnDescripcion As Global.System.Data.DataColumn
        
        Private columnObservaciones As Global.System.Data.DataColumn
        
        ''' <summary>
        ''' TableName is set before InitClass, so the table carries its name from the start. The
        ''' DataSet's InitVars and its Tables lookups find the table by this exact name.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "FORMULARIOENCUESTA"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        ''' <summary>
        ''' Called by the DataSet's deserialization constructor and by ReadXmlSerializable, each
        ''' time with a table taken from a scratch DataSet that was loaded from a payload.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal table As Global.System.Data.DataTable)
            MyBase.New
            Me.TableName = table.TableName
            ' The source table must belong to a DataSet, because its settings are compared with
            ' table.DataSet. Settings equal to the DataSet's are not copied, so they keep
            ' following this DataSet's values.
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            ' Cultures are compared by name through ToString rather than by reference.
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                Me.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                Me.Namespace = table.Namespace
            End If
            ' Prefix and MinimumCapacity are copied without any comparison, unlike the three
            ' settings above.
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            ' Binary deserialization restores the columns in the base constructor. This call then
            ' binds the typed column fields to them.
            Me.InitVars
        End Sub
        
        ''' <summary>
        ''' The column accessors return the fields bound by InitClass or InitVars. They let callers
        ''' build filters, sorts or bindings from the column object instead of a name string.
        ''' </summary>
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
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                ' Rows.Count includes rows marked Deleted but not yet accepted. Their fields
                ' cannot be read through the typed properties.
                Return Me.Rows.Count
            End Get
        End Property
        
        ''' <summary>
        ''' Typed index over Rows. An index outside 0 to Count minus 1 makes Rows throw
        ''' IndexOutOfRangeException before the cast runs.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As FORMULARIOENCUESTARow
            Get
                Return CType(Me.Rows(index),FORMULARIOENCUESTARow)
            End Get
        End Property
        
        ''' <summary>
        ''' Typed counterparts of the base row events, raised from the On* overrides below after the
        ''' base handling. Changing fires before a change is applied and Changed after it. Deleting
        ''' fires before Delete marks the row and Deleted after.
        ''' </summary>
        Public Event FORMULARIOENCUESTARowChanging As FORMULARIOENCUESTARowChangeEventHandler
        
        Public Event FORMULARIOENCUESTARowChanged As FORMULARIOENCUESTARowChangeEventHandler
        
        Public Event FORMULARIOENCUESTARowDeleting As FORMULARIOENCUESTARowChangeEventHandler
        
        Public Event FORMULARIOENCUESTARowDeleted As FORMULARIOENCUESTARowChangeEventHandler
        
        ''' <summary>
        ''' Adds a row made earlier with NewFORMULARIOENCUESTARow. The row must belong to this table
        ''' and must not already be in Rows, or Rows.Add throws. The primary key and non-null checks
        ''' also run at this point.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddFORMULARIOENCUESTARow(ByVal row As FORMULARIOENCUESTARow)
            Me.Rows.Add(row)
        End Sub
        
        ''' <summary>
        ''' Builds, fills and adds a row in one call. IDFormulario is not a parameter because the
        ''' column is auto-increment and read-only. With the default seed of 0 and step of 1, the
        ''' first three rows added to an empty table get IDs 0, 1 and 2.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddFORMULARIOENCUESTARow(ByVal NombreFormulario As String, ByVal Nombre As String, ByVal Descripcion As String, ByVal Observaciones As String) As FORMULARIOENCUESTARow
            Dim rowFORMULARIOENCUESTARow As FORMULARIOENCUESTARow = CType(Me.NewRow,FORMULARIOENCUESTARow)
            ' Values are positional and must follow the column order set in InitClass; moving a
            ' column there shifts every argument. The Nothing in the first position leaves
            ' IDFormulario at its auto-increment value.
            Dim columnValuesArray() As Object = New Object() {Nothing, NombreFormulario, Nombre, Descripcion, Observaciones}
            rowFORMULARIOENCUESTARow.ItemArray = columnValuesArray
            ' Rows.Add applies the AllowDBNull and unique checks. A Nothing NombreFormulario or
            ' Nombre stays DBNull and makes this call throw.
            Me.Rows.Add(rowFORMULARIOENCUESTARow)
            ' The returned object is the same row that now sits in Rows, so changes made through
            ' it are changes to the table's row.
            Return rowFORMULARIOENCUESTARow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function FindByIDFormulario(ByVal IDFormulario As Integer) As FORMULARIOENCUESTARow
            ' Returns Nothing when no row has that ID. Only the primary key is searched.
            Return CType(Me.Rows.Find(New Object() {IDFormulario}),FORMULARIOENCUESTARow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            ' Enumerates Rows directly, so deleted-but-unaccepted rows appear too. Each item is a
            ' FORMULARIOENCUESTARow boxed as Object.
            Return Me.Rows.GetEnumerator
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            ' The base clone copies columns, but the typed column fields start empty until
            ' InitVars binds them by name.
            Dim cln As FORMULARIOENCUESTADataTable = CType(MyBase.Clone,FORMULARIOENCUESTADataTable)
            cln.InitVars
            Return cln
        End Function
        
        ''' <summary>
        ''' The base DataTable calls this whenever it needs a new instance of the same class, for
        ''' example in Clone. Copies therefore come back as FORMULARIOENCUESTADataTable, and the
        ''' cast in Clone succeeds.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New FORMULARIOENCUESTADataTable()
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            ' Columns are found by name. Renaming a column in InitClass without changing it here
            ' leaves the field set to Nothing, and the typed properties then fail.
            Me.columnIDFormulario = MyBase.Columns("IDFormulario")
            Me.columnNombreFormulario = MyBase.Columns("NombreFormulario")
            Me.columnNombre = MyBase.Columns("Nombre")
            Me.columnDescripcion = MyBase.Columns("Descripcion")
            Me.columnObservaciones = MyBase.Columns("Observaciones")
        End Sub
        
        ''' <summary>
        ''' Builds the table schema: five columns in a fixed order, then the primary key and the
        ''' rules for each column. The constructor runs it between BeginInit and EndInit.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            ' Every column uses MappingType.Element, so in XML each value is written as a child
            ' element of the row rather than as an attribute.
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
            ' The True argument makes IDFormulario the primary key. Rows.Find in
            ' FindByIDFormulario depends on this and fails without a primary key.
            Me.Constraints.Add(New Global.System.Data.UniqueConstraint("Constraint1", New Global.System.Data.DataColumn() {Me.columnIDFormulario}, true))
            ' AutoIncrement supplies the ID when the row is added. ReadOnly blocks changes once
            ' the row is in the table, so an ID cannot be reassigned afterwards.
            Me.columnIDFormulario.AutoIncrement = true
            Me.columnIDFormulario.AllowDBNull = false
            Me.columnIDFormulario.ReadOnly = true
            Me.columnIDFormulario.Unique = true
            ' NombreFormulario and Nombre are the two required text columns. Descripcion and
            ' Observaciones accept DBNull, which is why only those two get IsNull and SetNull
            ' helpers in the row class.
            Me.columnNombreFormulario.AllowDBNull = false
            ' MaxLength limits are checked when a value is assigned. For example, a
            ' NombreFormulario of 101 characters is rejected with an exception rather than cut
            ' short.
            Me.columnNombreFormulario.MaxLength = 100
            Me.columnNombre.AllowDBNull = false
            Me.columnNombre.MaxLength = 255
            ' Descripcion allows the longest text in this table: a value of 500 characters is
            ' accepted and one of 501 is rejected.
            Me.columnDescripcion.MaxLength = 500
            Me.columnObservaciones.MaxLength = 255
        End Sub
        
        ''' <summary>
        ''' The returned row is detached. It is not in Rows until it is passed to
        ''' AddFORMULARIOENCUESTARow, and NombreFormulario and Nombre must be filled before that
        ''' call or the add throws.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewFORMULARIOENCUESTARow() As FORMULARIOENCUESTARow
            Return CType(Me.NewRow,FORMULARIOENCUESTARow)
        End Function
        
        ''' <summary>
        ''' NewRow calls this to create each row object. This is what makes every row of the table a
        ''' FORMULARIOENCUESTARow and lets the casts in Item and the Add functions succeed.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New FORMULARIOENCUESTARow(builder)
        End Function
        
        ''' <summary>
        ''' Tells the base table which row class it produces, matching what NewRowFromBuilder
        ''' creates.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(FORMULARIOENCUESTARow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            ' The base handling runs first. The typed event args are only allocated when a handler
            ' is attached.
            If (Not (Me.FORMULARIOENCUESTARowChangedEvent) Is Nothing) Then
                RaiseEvent FORMULARIOENCUESTARowChanged(Me, New FORMULARIOENCUESTARowChangeEvent(CType(e.Row,FORMULARIOENCUESTARow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' An exception thrown by a Changing handler propagates out of the call that made the
        ''' change, and the change is not applied.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.FORMULARIOENCUESTARowChangingEvent) Is Nothing) Then
                RaiseEvent FORMULARIOENCUESTARowChanging(Me, New FORMULARIOENCUESTARowChangeEvent(CType(e.Row,FORMULARIOENCUESTARow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' In a Deleted handler the row is already in the Deleted state. Reading its typed
        ''' properties there throws, so handlers should look at RowState or the original row version
        ''' instead.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.FORMULARIOENCUESTARowDeletedEvent) Is Nothing) Then
                RaiseEvent FORMULARIOENCUESTARowDeleted(Me, New FORMULARIOENCUESTARowChangeEvent(CType(e.Row,FORMULARIOENCUESTARow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Deleting fires before the row is marked, so handlers can still read the current values
        ''' through the typed properties.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.FORMULARIOENCUESTARowDeletingEvent) Is Nothing) Then
                RaiseEvent FORMULARIOENCUESTARowDeleting(Me, New FORMULARIOENCUESTARowChangeEvent(CType(e.Row,FORMULARIOENCUESTARow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveFORMULARIOENCUESTARow(ByVal row As FORMULARIOENCUESTARow)
            ' Rows.Remove takes the row out at once, as if Delete and AcceptChanges were both
            ' called. No Deleted row is left behind for change tracking.
            Me.Rows.Remove(row)
        End Sub
        
        ''' <summary>
        ''' Schema provider for XML serialization of this table on its own. Like the DataSet
        ''' version, it adds the full DataSet schema to xs and creates a new dtsRESULTADOS just to
        ''' obtain that schema.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As dtsRESULTADOS = New dtsRESULTADOS()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            ' MinOccurs 0 and Decimal.MaxValue as MaxOccurs allow any number of inline schema
            ' elements, from none up to unbounded.
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            ' Lax processing validates the inline schema elements where a matching definition is
            ' known and accepts them unchecked otherwise.
            any1.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As Global.System.Xml.Schema.XmlSchemaAny = New Global.System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            ' At least one diffgram element is required, so the table is expected to travel in
            ' diffgram form together with its schema.
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = Global.System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            ' The namespace and tableTypeName attributes are fixed. On the receiving side they
            ' identify this table type and this DataSet namespace.
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As Global.System.Xml.Schema.XmlSchemaAttribute = New Global.System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "FORMULARIOENCUESTADataTable"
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
    Partial Public Class RESULTADOSESTADISTICASDataTable
        Inherits Global.System.Data.DataTable
        Implements Global.System.Collections.IEnumerable
        
        ''' <summary>
        ''' There are ten column fields, one for each column InitClass adds. They are bound by
        ''' InitClass and rebound by InitVars, and the typed row properties read through them.
        ''' </summary>
        Private columnIDCuestion As Global.System.Data.DataColumn
        
        Private columnOrden As Global.System.Data.DataColumn
        
        Private columnTexto As Global.System.Data.DataColumn
        
        Private columnNRepeticiones As Global.System.Data.DataColumn
        
        Private columnNEncuestas As Global.System.Data.DataColumn
        
        Private columnTextoValor As Global.System.Data.DataColumn
        
        Private columnRespuesta As Global.System.Data.DataColumn
        
        Private columnPorcentaje As Global.System.Data.DataColumn
        
        Private columnOtroValor As Global.System.Data.DataColumn
        
        Private columnOrdenValor As Global.System.Data.DataColumn
        
        ''' <summary>
        ''' The name is set before InitClass so that the DataSet's lookups by RESULTADOSESTADISTICAS
        ''' find this table.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New()
            MyBase.New
            Me.TableName = "RESULTADOSESTADISTICAS"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        ''' <summary>
        ''' Follows the same rules as the FORMULARIOENCUESTA copy constructor. table.DataSet must
        ''' not be Nothing, only settings that differ from that DataSet are copied, and no columns
        ''' are copied.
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
        ''' The base constructor restores the columns from the binary payload, and InitVars then
        ''' binds the ten typed column fields to them.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Sub New(ByVal info As Global.System.Runtime.Serialization.SerializationInfo, ByVal context As Global.System.Runtime.Serialization.StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        ''' <summary>
        ''' As in the other table, each column accessor returns the field bound by InitClass or
        ''' InitVars.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property IDCuestionColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnIDCuestion
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property OrdenColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrden
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TextoColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTexto
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property NRepeticionesColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNRepeticiones
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property NEncuestasColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnNEncuestas
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property TextoValorColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnTextoValor
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property RespuestaColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnRespuesta
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property PorcentajeColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnPorcentaje
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property OtroValorColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOtroValor
            End Get
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property OrdenValorColumn() As Global.System.Data.DataColumn
            Get
                Return Me.columnOrdenValor
            End Get
        End Property
        
        ''' <summary>
        ''' Serves as the upper bound for Item: valid indexes run from 0 to Count minus 1.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
         Global.System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        ''' <summary>
        ''' Casts the row at the given index. A bad index throws from Rows before the cast runs.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Default ReadOnly Property Item(ByVal index As Integer) As RESULTADOSESTADISTICASRow
            Get
                Return CType(Me.Rows(index),RESULTADOSESTADISTICASRow)
            End Get
        End Property
        
        ''' <summary>
        ''' Raised from the On* overrides below, after the base handling and only when a handler is
        ''' attached.
        ''' </summary>
        Public Event RESULTADOSESTADISTICASRowChanging As RESULTADOSESTADISTICASRowChangeEventHandler
        
        Public Event RESULTADOSESTADISTICASRowChanged As RESULTADOSESTADISTICASRowChangeEventHandler
        
        Public Event RESULTADOSESTADISTICASRowDeleting As RESULTADOSESTADISTICASRowChangeEventHandler
        
        Public Event RESULTADOSESTADISTICASRowDeleted As RESULTADOSESTADISTICASRowChangeEventHandler
        
        ''' <summary>
        ''' The row must come from NewRESULTADOSESTADISTICASRow on this table and must not already
        ''' be in Rows.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Sub AddRESULTADOSESTADISTICASRow(ByVal row As RESULTADOSESTADISTICASRow)
            Me.Rows.Add(row)
        End Sub
        
        ''' <summary>
        ''' Takes every column except IDCuestion. The numeric and Boolean parameters are value
        ''' types, so passing Nothing gives 0 or False rather than DBNull. To leave such a column
        ''' empty, build the row with NewRESULTADOSESTADISTICASRow instead.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overloads Function AddRESULTADOSESTADISTICASRow(ByVal Orden As Integer, ByVal Texto As String, ByVal NRepeticiones As Integer, ByVal NEncuestas As Integer, ByVal TextoValor As String, ByVal Respuesta As String, ByVal Porcentaje As Single, ByVal OtroValor As Boolean, ByVal OrdenValor As Integer) As RESULTADOSESTADISTICASRow
            Dim rowRESULTADOSESTADISTICASRow As RESULTADOSESTADISTICASRow = CType(Me.NewRow,RESULTADOSESTADISTICASRow)
            ' The order must match the column order in InitClass. The Nothing in the first
            ' position lets the IDCuestion auto-increment value stand.
            Dim columnValuesArray() As Object = New Object() {Nothing, Orden, Texto, NRepeticiones, NEncuestas, TextoValor, Respuesta, Porcentaje, OtroValor, OrdenValor}
            ' NRepeticiones and Porcentaje are read-only columns. They can be filled here only
            ' because the row is still detached; once added, they cannot be changed.
            rowRESULTADOSESTADISTICASRow.ItemArray = columnValuesArray
            ' Rows.Add runs the non-null checks for IDCuestion, Orden and Texto and raises the
            ' Changing and Changed events with the action Add.
            Me.Rows.Add(rowRESULTADOSESTADISTICASRow)
            Return rowRESULTADOSESTADISTICASRow
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overridable Function GetEnumerator() As Global.System.Collections.IEnumerator Implements Global.System.Collections.IEnumerable.GetEnumerator
            ' Yields RESULTADOSESTADISTICASRow objects typed as Object in Rows order, so callers
            ' cast each item.
            Return Me.Rows.GetEnumerator
        End Function
        
        ''' <summary>
        ''' The base clone is created through CreateInstance, so it is the typed class, and InitVars
        ''' then binds its ten column fields.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Overrides Function Clone() As Global.System.Data.DataTable
            Dim cln As RESULTADOSESTADISTICASDataTable = CType(MyBase.Clone,RESULTADOSESTADISTICASDataTable)
            cln.InitVars
            Return cln
        End Function
        
        ''' <summary>
        ''' Used by the base class for Clone and similar copies, so they keep the typed table class.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function CreateInstance() As Global.System.Data.DataTable
            Return New RESULTADOSESTADISTICASDataTable()
        End Function
        
        ''' <summary>
        ''' Looks up all ten columns by name. A name that does not match the one used in InitClass
        ''' leaves its field Nothing, and every accessor for that column then fails.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub InitVars()
            Me.columnIDCuestion = MyBase.Columns("IDCuestion")
            Me.columnOrden = MyBase.Columns("Orden")
            Me.columnTexto = MyBase.Columns("Texto")
            Me.columnNRepeticiones = MyBase.Columns("NRepeticiones")
            Me.columnNEncuestas = MyBase.Columns("NEncuestas")
            Me.columnTextoValor = MyBase.Columns("TextoValor")
            Me.columnRespuesta = MyBase.Columns("Respuesta")
            Me.columnPorcentaje = MyBase.Columns("Porcentaje")
            Me.columnOtroValor = MyBase.Columns("OtroValor")
            Me.columnOrdenValor = MyBase.Columns("OrdenValor")
        End Sub
        
        ''' <summary>
        ''' Defines the ten columns in the exact order that AddRESULTADOSESTADISTICASRow uses for
        ''' its ItemArray. Reordering them here shifts every value that overload writes.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Private Sub InitClass()
            Me.columnIDCuestion = New Global.System.Data.DataColumn("IDCuestion", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnIDCuestion)
            Me.columnOrden = New Global.System.Data.DataColumn("Orden", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrden)
            Me.columnTexto = New Global.System.Data.DataColumn("Texto", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTexto)
            Me.columnNRepeticiones = New Global.System.Data.DataColumn("NRepeticiones", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNRepeticiones)
            Me.columnNEncuestas = New Global.System.Data.DataColumn("NEncuestas", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnNEncuestas)
            Me.columnTextoValor = New Global.System.Data.DataColumn("TextoValor", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnTextoValor)
            Me.columnRespuesta = New Global.System.Data.DataColumn("Respuesta", GetType(String), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnRespuesta)
            ' Porcentaje is a Single. A value such as 12.5 is stored exactly, while one like 33.33
            ' is held only to about seven significant digits.
            Me.columnPorcentaje = New Global.System.Data.DataColumn("Porcentaje", GetType(Single), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnPorcentaje)
            ' OtroValor is Boolean but not required, so a row may hold True, False or DBNull.
            Me.columnOtroValor = New Global.System.Data.DataColumn("OtroValor", GetType(Boolean), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOtroValor)
            Me.columnOrdenValor = New Global.System.Data.DataColumn("OrdenValor", GetType(Integer), Nothing, Global.System.Data.MappingType.Element)
            MyBase.Columns.Add(Me.columnOrdenValor)
            ' No unique constraint or primary key is declared on this table. IDCuestion values
            ' come only from AutoIncrement, and there is no Find lookup for rows.
            Me.columnIDCuestion.AutoIncrement = true
            Me.columnIDCuestion.AllowDBNull = false
            Me.columnIDCuestion.ReadOnly = true
            ' Orden and Texto reject DBNull, but the counts, TextoValor, Respuesta, Porcentaje,
            ' OtroValor and OrdenValor may stay empty. Their getters throw in that case, so call
            ' the matching IsXNull first.
            Me.columnOrden.AllowDBNull = false
            Me.columnTexto.AllowDBNull = false
            Me.columnTexto.MaxLength = 255
            ' Read-only applies once a row is in the table. After that, the NRepeticiones and
            ' Porcentaje setters, and SetNRepeticionesNull and SetPorcentajeNull, throw.
            Me.columnNRepeticiones.ReadOnly = true
            ' TextoValor and Respuesta share the same 255-character limit as Texto.
            Me.columnTextoValor.MaxLength = 255
            Me.columnRespuesta.MaxLength = 255
            Me.columnPorcentaje.ReadOnly = true
        End Sub
        
        ''' <summary>
        ''' Returns a detached row. Orden and Texto must be set before it is added, because their
        ''' columns reject DBNull.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function NewRESULTADOSESTADISTICASRow() As RESULTADOSESTADISTICASRow
            Return CType(Me.NewRow,RESULTADOSESTADISTICASRow)
        End Function
        
        ''' <summary>
        ''' NewRow calls this, so every row of this table is a RESULTADOSESTADISTICASRow.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function NewRowFromBuilder(ByVal builder As Global.System.Data.DataRowBuilder) As Global.System.Data.DataRow
            Return New RESULTADOSESTADISTICASRow(builder)
        End Function
        
        ''' <summary>
        ''' Names the row class this table produces, matching NewRowFromBuilder.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Function GetRowType() As Global.System.Type
            Return GetType(RESULTADOSESTADISTICASRow)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.RESULTADOSESTADISTICASRowChangedEvent) Is Nothing) Then
                RaiseEvent RESULTADOSESTADISTICASRowChanged(Me, New RESULTADOSESTADISTICASRowChangeEvent(CType(e.Row,RESULTADOSESTADISTICASRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            ' A handler that throws here stops the change, and the exception reaches the caller
            ' that made it.
            MyBase.OnRowChanging(e)
            If (Not (Me.RESULTADOSESTADISTICASRowChangingEvent) Is Nothing) Then
                RaiseEvent RESULTADOSESTADISTICASRowChanging(Me, New RESULTADOSESTADISTICASRowChangeEvent(CType(e.Row,RESULTADOSESTADISTICASRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            ' The row is already marked Deleted when this event fires, so its typed properties
            ' cannot be read here.
            MyBase.OnRowDeleted(e)
            If (Not (Me.RESULTADOSESTADISTICASRowDeletedEvent) Is Nothing) Then
                RaiseEvent RESULTADOSESTADISTICASRowDeleted(Me, New RESULTADOSESTADISTICASRowChangeEvent(CType(e.Row,RESULTADOSESTADISTICASRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            ' Fires while the row is still readable, before Delete marks it.
            MyBase.OnRowDeleting(e)
            If (Not (Me.RESULTADOSESTADISTICASRowDeletingEvent) Is Nothing) Then
                RaiseEvent RESULTADOSESTADISTICASRowDeleting(Me, New RESULTADOSESTADISTICASRowChangeEvent(CType(e.Row,RESULTADOSESTADISTICASRow), e.Action))
            End If
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub RemoveRESULTADOSESTADISTICASRow(ByVal row As RESULTADOSESTADISTICASRow)
            ' Rows.Remove deletes and accepts at once, so the row leaves no Deleted trace.
            Me.Rows.Remove(row)
        End Sub
        
        ''' <summary>
        ''' Builds the same layout as the FORMULARIOENCUESTA provider, with a wildcard for inline
        ''' schemas, a required diffgram element and two fixed attributes. Only the tableTypeName
        ''' value differs.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Shared Function GetTypedTableSchema(ByVal xs As Global.System.Xml.Schema.XmlSchemaSet) As Global.System.Xml.Schema.XmlSchemaComplexType
            Dim type As Global.System.Xml.Schema.XmlSchemaComplexType = New Global.System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As Global.System.Xml.Schema.XmlSchemaSequence = New Global.System.Xml.Schema.XmlSchemaSequence()
            Dim ds As dtsRESULTADOS = New dtsRESULTADOS()
            xs.Add(ds.GetSchemaSerializable)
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
            attribute2.FixedValue = "RESULTADOSESTADISTICASDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
        
        Private Sub RESULTADOSESTADISTICASDataTable_RESULTADOSESTADISTICASRowChanging(ByVal sender As Object, ByVal e As RESULTADOSESTADISTICASRowChangeEvent) Handles Me.RESULTADOSESTADISTICASRowChanging
        End Sub
        
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class FORMULARIOENCUESTARow
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' The typed table is cached when the row is constructed. Each property reads its column
        ''' field from this table at call time, so the row follows any rebinding done by InitVars on
        ''' the same table.
        ''' </summary>
        Private tableFORMULARIOENCUESTA As FORMULARIOENCUESTADataTable
        
        ''' <summary>
        ''' Takes the DataRowBuilder that the table passes in from NewRowFromBuilder. The builder
        ''' ties the row to that table.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            ' The typed table reference is cached once, when the row is built. Rows are created
            ' only through NewRowFromBuilder, so the cast always finds the typed table.
            Me.tableFORMULARIOENCUESTA = CType(Me.Table,FORMULARIOENCUESTADataTable)
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property IDFormulario() As Integer
            Get
                ' This getter has no DBNull guard because the column rejects nulls once the row is
                ' added. A detached row that has not been filled still throws a plain
                ' InvalidCastException here.
                Return CType(Me(Me.tableFORMULARIOENCUESTA.IDFormularioColumn),Integer)
            End Get
            Set
                ' On a row already in the table this throws ReadOnlyException, because the column
                ' is read-only.
                Me(Me.tableFORMULARIOENCUESTA.IDFormularioColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' There is no Try block here because NombreFormulario rejects DBNull in the table. A row
        ''' that has been added always holds a string.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property NombreFormulario() As String
            Get
                Return CType(Me(Me.tableFORMULARIOENCUESTA.NombreFormularioColumn),String)
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA.NombreFormularioColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Nombre is required in the same way, so its getter has no DBNull guard either.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Nombre() As String
            Get
                Return CType(Me(Me.tableFORMULARIOENCUESTA.NombreColumn),String)
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA.NombreColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Descripcion() As String
            Get
                Try 
                    ' DBNull fails the String cast and is reported as StrongTypingException.
                    ' IsDescripcionNull is the non-throwing check.
                    Return CType(Me(Me.tableFORMULARIOENCUESTA.DescripcionColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("El valor de la columna 'Descripcion' de la tabla 'FORMULARIOENCUESTA' es DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA.DescripcionColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Uses the same DBNull handling as Descripcion. Call IsObservacionesNull before reading.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Observaciones() As String
            Get
                Try 
                    Return CType(Me(Me.tableFORMULARIOENCUESTA.ObservacionesColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("El valor de la columna 'Observaciones' de la tabla 'FORMULARIOENCUESTA' es DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableFORMULARIOENCUESTA.ObservacionesColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Non-throwing DBNull check. A newly created row whose Descripcion was never set reports
        ''' True, because the column's default value is DBNull.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsDescripcionNull() As Boolean
            Return Me.IsNull(Me.tableFORMULARIOENCUESTA.DescripcionColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetDescripcionNull()
            ' Convert.DBNull marks the column as empty. Descripcion then throws until a new value
            ' is set.
            Me(Me.tableFORMULARIOENCUESTA.DescripcionColumn) = Global.System.Convert.DBNull
        End Sub
        
        ''' <summary>
        ''' For a row created through the four-argument AddFORMULARIOENCUESTARow overload, this
        ''' depends on what was passed as Observaciones.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsObservacionesNull() As Boolean
            Return Me.IsNull(Me.tableFORMULARIOENCUESTA.ObservacionesColumn)
        End Function
        
        ''' <summary>
        ''' After this call IsObservacionesNull returns True and reading Observaciones throws
        ''' StrongTypingException.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetObservacionesNull()
            Me(Me.tableFORMULARIOENCUESTA.ObservacionesColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Represents strongly named DataRow class.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Partial Public Class RESULTADOSESTADISTICASRow
        Inherits Global.System.Data.DataRow
        
        ''' <summary>
        ''' Cached when the row is built and used by every property to reach its column.
        ''' </summary>
        Private tableRESULTADOSESTADISTICAS As RESULTADOSESTADISTICASDataTable
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Friend Sub New(ByVal rb As Global.System.Data.DataRowBuilder)
            MyBase.New(rb)
            Me.tableRESULTADOSESTADISTICAS = CType(Me.Table,RESULTADOSESTADISTICASDataTable)
        End Sub
        
        ''' <summary>
        ''' IDCuestion is read-only once the row is in the table, like IDFormulario, so this setter
        ''' then throws ReadOnlyException.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property IDCuestion() As Integer
            Get
                Return CType(Me(Me.tableRESULTADOSESTADISTICAS.IDCuestionColumn),Integer)
            End Get
            Set
                Me(Me.tableRESULTADOSESTADISTICAS.IDCuestionColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Orden and Texto have no DBNull handling because their columns reject DBNull.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Orden() As Integer
            Get
                Return CType(Me(Me.tableRESULTADOSESTADISTICAS.OrdenColumn),Integer)
            End Get
            Set
                Me(Me.tableRESULTADOSESTADISTICAS.OrdenColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Texto() As String
            Get
                Return CType(Me(Me.tableRESULTADOSESTADISTICAS.TextoColumn),String)
            End Get
            Set
                Me(Me.tableRESULTADOSESTADISTICAS.TextoColumn) = value
            End Set
        End Property
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property NRepeticiones() As Integer
            Get
                Try 
                    ' A DBNull value fails the cast. The InvalidCastException is rethrown as
                    ' StrongTypingException naming the column, so callers should test
                    ' IsNRepeticionesNull first.
                    Return CType(Me(Me.tableRESULTADOSESTADISTICAS.NRepeticionesColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("El valor de la columna 'NRepeticiones' de la tabla 'RESULTADOSESTADISTICAS' es DBN"& _ 
                            "ull.", e)
                End Try
            End Get
            Set
                Me(Me.tableRESULTADOSESTADISTICAS.NRepeticionesColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Unlike NRepeticiones, NEncuestas is not read-only and can be changed after the row is
        ''' added.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property NEncuestas() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableRESULTADOSESTADISTICAS.NEncuestasColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("El valor de la columna 'NEncuestas' de la tabla 'RESULTADOSESTADISTICAS' es DBNul"& _ 
                            "l.", e)
                End Try
            End Get
            Set
                Me(Me.tableRESULTADOSESTADISTICAS.NEncuestasColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' TextoValor may be DBNull. Check IsTextoValorNull first to avoid the
        ''' StrongTypingException.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property TextoValor() As String
            Get
                Try 
                    Return CType(Me(Me.tableRESULTADOSESTADISTICAS.TextoValorColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("El valor de la columna 'TextoValor' de la tabla 'RESULTADOSESTADISTICAS' es DBNul"& _ 
                            "l.", e)
                End Try
            End Get
            Set
                Me(Me.tableRESULTADOSESTADISTICAS.TextoValorColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' Respuesta may be DBNull, and its getter converts the failed cast into
        ''' StrongTypingException.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Respuesta() As String
            Get
                Try 
                    Return CType(Me(Me.tableRESULTADOSESTADISTICAS.RespuestaColumn),String)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("El valor de la columna 'Respuesta' de la tabla 'RESULTADOSESTADISTICAS' es DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableRESULTADOSESTADISTICAS.RespuestaColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' A stored 12.5 reads back as 12.5. DBNull raises StrongTypingException, and the setter
        ''' throws once the row is in the table because the column is read-only.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property Porcentaje() As Single
            Get
                Try 
                    Return CType(Me(Me.tableRESULTADOSESTADISTICAS.PorcentajeColumn),Single)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("El valor de la columna 'Porcentaje' de la tabla 'RESULTADOSESTADISTICAS' es DBNul"& _ 
                            "l.", e)
                End Try
            End Get
            Set
                Me(Me.tableRESULTADOSESTADISTICAS.PorcentajeColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' A DBNull value raises StrongTypingException rather than being read as False.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property OtroValor() As Boolean
            Get
                Try 
                    Return CType(Me(Me.tableRESULTADOSESTADISTICAS.OtroValorColumn),Boolean)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("El valor de la columna 'OtroValor' de la tabla 'RESULTADOSESTADISTICAS' es DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableRESULTADOSESTADISTICAS.OtroValorColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' OrdenValor is optional, so test IsOrdenValorNull before reading.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Property OrdenValor() As Integer
            Get
                Try 
                    Return CType(Me(Me.tableRESULTADOSESTADISTICAS.OrdenValorColumn),Integer)
                Catch e As Global.System.InvalidCastException
                    Throw New Global.System.Data.StrongTypingException("El valor de la columna 'OrdenValor' de la tabla 'RESULTADOSESTADISTICAS' es DBNul"& _ 
                            "l.", e)
                End Try
            End Get
            Set
                Me(Me.tableRESULTADOSESTADISTICAS.OrdenValorColumn) = value
            End Set
        End Property
        
        ''' <summary>
        ''' For a row added through AddRESULTADOSESTADISTICASRow this returns False, because that
        ''' overload always passes an Integer for the column.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNRepeticionesNull() As Boolean
            Return Me.IsNull(Me.tableRESULTADOSESTADISTICAS.NRepeticionesColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNRepeticionesNull()
            Me(Me.tableRESULTADOSESTADISTICAS.NRepeticionesColumn) = Global.System.Convert.DBNull
        End Sub
        
        ''' <summary>
        ''' Returns True only when NEncuestas holds DBNull; a stored 0 returns False.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsNEncuestasNull() As Boolean
            Return Me.IsNull(Me.tableRESULTADOSESTADISTICAS.NEncuestasColumn)
        End Function
        
        ''' <summary>
        ''' Allowed after the row is added because NEncuestas is not read-only.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetNEncuestasNull()
            Me(Me.tableRESULTADOSESTADISTICAS.NEncuestasColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsTextoValorNull() As Boolean
            Return Me.IsNull(Me.tableRESULTADOSESTADISTICAS.TextoValorColumn)
        End Function
        
        ''' <summary>
        ''' TextoValor then reads as DBNull and its getter throws until a new string is assigned.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetTextoValorNull()
            Me(Me.tableRESULTADOSESTADISTICAS.TextoValorColumn) = Global.System.Convert.DBNull
        End Sub
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsRespuestaNull() As Boolean
            Return Me.IsNull(Me.tableRESULTADOSESTADISTICAS.RespuestaColumn)
        End Function
        
        ''' <summary>
        ''' Respuesta then reads as DBNull and its getter throws until a new string is assigned.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetRespuestaNull()
            Me(Me.tableRESULTADOSESTADISTICAS.RespuestaColumn) = Global.System.Convert.DBNull
        End Sub
        
        ''' <summary>
        ''' Returns True only for DBNull; a stored 0.0 returns False.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsPorcentajeNull() As Boolean
            Return Me.IsNull(Me.tableRESULTADOSESTADISTICAS.PorcentajeColumn)
        End Function
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetPorcentajeNull()
            Me(Me.tableRESULTADOSESTADISTICAS.PorcentajeColumn) = Global.System.Convert.DBNull
        End Sub
        
        ''' <summary>
        ''' Separates the DBNull case from False, which the OtroValor getter cannot express.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsOtroValorNull() As Boolean
            Return Me.IsNull(Me.tableRESULTADOSESTADISTICAS.OtroValorColumn)
        End Function
        
        ''' <summary>
        ''' After this call IsOtroValorNull returns True and OtroValor throws until a Boolean is
        ''' written.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetOtroValorNull()
            Me(Me.tableRESULTADOSESTADISTICAS.OtroValorColumn) = Global.System.Convert.DBNull
        End Sub
        
        ''' <summary>
        ''' Returns True only when OrdenValor holds DBNull; a stored 0 returns False.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Function IsOrdenValorNull() As Boolean
            Return Me.IsNull(Me.tableRESULTADOSESTADISTICAS.OrdenValorColumn)
        End Function
        
        ''' <summary>
        ''' OrdenValor is not read-only, so this works on rows already in the table.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub SetOrdenValorNull()
            Me(Me.tableRESULTADOSESTADISTICAS.OrdenValorColumn) = Global.System.Convert.DBNull
        End Sub
    End Class
    
    '''<summary>
    '''Row event argument class
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Data.Design.TypedDataSetGenerator", "2.0.0.0")>  _
    Public Class FORMULARIOENCUESTARowChangeEvent
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' The row that fired the event, cast to its typed class by the table before construction.
        ''' </summary>
        Private eventRow As FORMULARIOENCUESTARow
        
        ''' <summary>
        ''' The DataRowAction tells handlers which kind of change fired the event, such as Add,
        ''' Change or Delete.
        ''' </summary>
        Private eventAction As Global.System.Data.DataRowAction
        
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As FORMULARIOENCUESTARow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            ' The row is kept by reference. Handlers see its current values, not a snapshot.
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        ''' <summary>
        ''' Returns the typed row. In a Deleted event its typed properties cannot be read.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As FORMULARIOENCUESTARow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        ''' <summary>
        ''' Returns the action passed in by the table's On* override.
        ''' </summary>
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
    Public Class RESULTADOSESTADISTICASRowChangeEvent
        Inherits Global.System.EventArgs
        
        ''' <summary>
        ''' The row that fired the event, held by reference.
        ''' </summary>
        Private eventRow As RESULTADOSESTADISTICASRow
        
        Private eventAction As Global.System.Data.DataRowAction
        
        ''' <summary>
        ''' Created by the RESULTADOSESTADISTICAS table's On* overrides, and only when a typed
        ''' handler is attached.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public Sub New(ByVal row As RESULTADOSESTADISTICASRow, ByVal action As Global.System.Data.DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        ''' <summary>
        ''' Returns the same row object that is in the table, not a copy.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Row() As RESULTADOSESTADISTICASRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        ''' <summary>
        ''' Same action value the base DataRowChangeEventArgs carried.
        ''' </summary>
        <Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>  _
        Public ReadOnly Property Action() As Global.System.Data.DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
    End Class
End Class
