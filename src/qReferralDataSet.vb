' A typed ADO.NET DataSet holding one table of referral rows, each with a long auto-numbered key,
' a description of at most 50 characters and an active flag. The outer class builds its table in
' InitClass and keeps the tableqReferral field pointed at the table named "qReferral" through
' InitVars. It rebinds that field after clone, XML read and deserialization, and whenever a table
' or relation is removed. The nested table class defines the columns and key, produces typed rows
' through NewRowFromBuilder, and re-raises the base row events as typed events carrying
' qReferralRowChangeEvent. Rows read and write through column references cached on the table, so
' the table's InitVars must have run before row properties are used after a schema reload.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml


<Serializable()>  _
Public Class qReferralDataSet
    Inherits DataSet
    
    ''' <summary>
    ''' Cached typed table, reassigned by InitVars from Tables("qReferral"); it becomes Nothing when
    ''' the collection holds no table of that name, for example after Reset or after reading a
    ''' document without that table.
    ''' </summary>
    Private tableqReferral As qReferralDataTable
    
    ''' <summary>
    ''' Held in a field rather than in the base class; starts as IncludeSchema, so schema is written
    ''' alongside data unless a caller changes it, and Clone copies the current value to the copy.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
    
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)>  _
    Public ReadOnly Property qReferral As qReferralDataTable
        Get
            Return Me.tableqReferral
        End Get
    End Property
    
    ''' <summary>
    ''' Builds the schema between BeginInit and EndInit, then subscribes SchemaChanged to both the
    ''' table and relation collections so a later removal clears or rebinds the cached field.
    ''' </summary>
    Public Sub New()
        MyBase.New
        Me.BeginInit
        Me.InitClass
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' Overridden so the mode lives in _schemaSerializationMode; the base DataSet consults this
    ''' property when deciding how to serialize.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set
            Me._schemaSerializationMode = value
        End Set
    End Property
    
    ''' <summary>
    ''' Shadowed only to attach the Hidden designer attribute; it returns the base collection
    ''' unchanged.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Tables As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property
    
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>  _
    Public Shadows ReadOnly Property Relations As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property
    
    ''' <summary>
    ''' Shadowed to declare true as the designer default; reads and writes pass straight through to
    ''' the base property.
    ''' </summary>
    <System.ComponentModel.DefaultValue(true)>  _
    Public Shadows Property EnforceConstraints As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set
            MyBase.EnforceConstraints = value
        End Set
    End Property
    
    ''' <summary>
    ''' Rebuilds only the base schema (name, namespace and the typed table), without the extended
    ''' properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit
        Me.InitClassBase
        Me.EndInit
    End Sub
    
    ''' <summary>
    ''' The base Clone copies the schema into a new instance of this type; InitVars then rebinds the
    ''' cached table and column fields to the tables that belong to the copy instead of leaving them
    ''' stale.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As qReferralDataSet = CType(MyBase.Clone,qReferralDataSet)
        cln.InitVars
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function
    
    ''' <summary>
    ''' Returning False here, and in the two functions below, keeps designers from writing the
    ''' tables, relations and typed table out as separate serialized content.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return false
    End Function
    
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return false
    End Function
    
    Private Function ShouldSerializeqReferral() As Boolean
        Return false
    End Function
    
    ''' <summary>
    ''' In the IncludeSchema branch the incoming document carries its own schema, so the set is
    ''' reset and rebuilt from it; otherwise the existing typed schema is kept and only data is read
    ''' into it.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset
            ' Reading into a plain DataSet first lets the incoming schema be examined before any
            ' table is typed.
            Dim ds As DataSet = New DataSet
            ds.ReadXml(reader)
            ' When the document has no qReferral table, no typed table is added; Merge below still
            ' brings in whatever other tables the document has, and InitVars then leaves the field
            ' as Nothing.
            If (Not (ds.Tables("qReferral")) Is Nothing) Then
                ' The wrapping constructor copies only table-level settings and creates no
                ' columns; the columns, constraints and rows arrive through the Merge call below.
                Me.Tables.Add(New qReferralDataTable(ds.Tables("qReferral")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' preserveChanges False with MissingSchemaAction.Add copies the source's columns and
            ' rows into the typed table added above, which is why that table had to be added
            ' before this call.
            Me.Merge(ds, false, MissingSchemaAction.Add)
            Me.InitVars
        Else
            ' Drops the dataset-level properties set by InitClass before reading into the existing
            ' schema.
            Me.ExtendedProperties.Clear
            Me.ReadXml(reader)
            Me.InitVars
        End If
    End Sub
    
    ''' <summary>
    ''' Writes the current schema to memory and parses it back into an XmlSchema object.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinds the stream; without this the reader would start at the end of what was just
        ' written and find no schema.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function
    
    ''' <summary>
    ''' Rebinds the dataset field and, through the table's own InitVars, its column fields.
    ''' </summary>
    Friend Overloads Sub InitVars()
        Me.InitVars(true)
    End Sub
    
    ''' <summary>
    ''' initTable False is used by the binary deserialization path, where the table's own
    ''' deserialization constructor has already rebound its columns.
    ''' </summary>
    Friend Overloads Sub InitVars(initTable As Boolean)
        ' A table named "qReferral" must be a qReferralDataTable or be absent; a plain DataTable
        ' under that name makes this cast throw InvalidCastException.
        Me.tableqReferral = CType(MyBase.Tables("qReferral"),qReferralDataTable)
        If initTable Then
            If (Not (Me.tableqReferral) Is Nothing) Then
                Me.tableqReferral.InitVars
            End If
        End If
    End Sub
    
    ''' <summary>
    ''' Only removals trigger rebinding; code that adds tables (ReadXmlSerializable and the
    ''' constructors) calls InitVars itself afterwards.
    ''' </summary>
    Private Sub SchemaChanged(sender As Object, e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars
        End If
    End Sub
    
    ''' <summary>
    ''' Adds the full dataset schema to xs and returns a complex type whose content is a single
    ''' wildcard element in the dataset's namespace; the temporary instance exists only to supply
    ''' that schema and namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As qReferralDataSet = New qReferralDataSet
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function
    
    ''' <summary>
    ''' Signature shared by the four typed row events declared on qReferralDataTable.
    ''' </summary>
    Public Delegate Sub qReferralRowChangeEventHandler(sender As Object, e As qReferralRowChangeEvent)
    
    ''' <summary>
    ''' Passing False tells the base constructor not to build the schema itself, so this constructor
    ''' can create the typed table first and then load data.
    ''' </summary>
    Protected Sub New(info As SerializationInfo, context As StreamingContext)
        MyBase.New(info, context, false)
        ' With binary serialization the base constructor has already restored tables and rows, so
        ' only the cached field and the removal handlers need restoring.
        If (Me.IsBinarySerialized(info, context) = true) Then
            Me.InitVars(false)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' The XML path stores the schema as a string under the key "XmlSchema"; it is applied
        ' before the row data is read.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)),String)
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet
            ' Same rebuild as ReadXmlSerializable, except only the schema is read here; rows come
            ' later from GetSerializationData.
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("qReferral")) Is Nothing) Then
                Me.Tables.Add(New qReferralDataTable(ds.Tables("qReferral")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, false, MissingSchemaAction.Add)
            Me.InitVars
        Else
            ' Reads the schema into the existing typed structure; InitVars is not called on this
            ' branch.
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized rows; it must follow schema setup because rows need their columns
        ' to exist.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub
    
    ''' <summary>
    ''' After InitClassBase creates the table, this adds dataset-level string metadata;
    ''' ExtendedProperties.Add throws on a duplicate key, so it can run only once per instance.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase
        Me.ExtendedProperties.Add("DataAdapterName", "qReferralDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2052")
        Me.ExtendedProperties.Add("DataSetName", "qReferralDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IqReferralDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "qReferral")
        Me.ExtendedProperties.Add("ObjectDescription", "qReferral")
        Me.ExtendedProperties.Add("ObjectType", "BusinessComponent")
        Me.ExtendedProperties.Add("ObjectPath", "\BusinessComponents")
        Me.ExtendedProperties.Add("NameSpace", "WeldaTra")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("Deklarit.ShowGroupBy", "False")
        Me.ExtendedProperties.Add("Deklarit.AddNewOptionToLowCardinality", "True")
        Me.ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        Me.ExtendedProperties.Add("Deklarit.LowCardinality", "False")
    End Sub
    
    ''' <summary>
    ''' Shared by the public constructor and InitializeDerivedDataSet; it sets the dataset name and
    ''' namespace, creates a fresh typed table and registers it in Tables.
    ''' </summary>
    Private Sub InitClassBase()
        MyBase.DataSetName = "qReferralDataSet"
        MyBase.Namespace = "http://www.tempuri.org/qReferral"
        Me.tableqReferral = New qReferralDataTable
        Me.Tables.Add(Me.tableqReferral)
    End Sub
    
    ''' <summary>
    ''' Implementing IEnumerable lets For Each walk the rows directly; items come back as DataRow
    ''' objects and need a cast to qReferralRow.
    ''' </summary>
    <System.Serializable()>  _
    Public Class qReferralDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable
        
        ''' <summary>
        ''' The three column fields are set by InitClass when the table is built from scratch, or by
        ''' InitVars when the columns already exist through merge, clone or deserialization.
        ''' </summary>
        Private columnReferralID As DataColumn
        
        Private columnReferralDescription As DataColumn
        
        Private columnReferralIsActive As DataColumn
        
        Public Sub New()
            MyBase.New
            Me.TableName = "qReferral"
            Me.BeginInit
            Me.InitClass
            Me.EndInit
        End Sub
        
        ''' <summary>
        ''' Wraps an untyped table read from XML or a schema string; tbl must belong to a DataSet,
        ''' since its DataSet settings are read without a null check.
        ''' </summary>
        Friend Sub New(tbl As DataTable)
            MyBase.New(tbl.TableName)
            ' Each of these settings is copied only when it differs from the source's DataSet, so
            ' matching values stay inherited from whatever set this table joins.
            If (tbl.CaseSensitive <> tbl.DataSet.CaseSensitive) Then
                Me.CaseSensitive = tbl.CaseSensitive
            End If
            ' Locales are compared by culture name, so two CultureInfo objects for the same
            ' culture count as equal.
            If (tbl.Locale.ToString <> tbl.DataSet.Locale.ToString) Then
                Me.Locale = tbl.Locale
            End If
            If (tbl.Namespace <> tbl.DataSet.Namespace) Then
                Me.Namespace = tbl.Namespace
            End If
            Me.Prefix = tbl.Prefix
            Me.MinimumCapacity = tbl.MinimumCapacity
            Me.DisplayExpression = tbl.DisplayExpression
        End Sub
        
        <System.ComponentModel.Browsable(false)>  _
        Public ReadOnly Property Count As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property
        
        ''' <summary>
        ''' Rows(index) throws for an index outside 0 to Count minus 1; otherwise the row is cast to
        ''' the typed row.
        ''' </summary>
        Default Public ReadOnly Property Item(index As Integer) As qReferralRow
            Get
                Return CType(Me.Rows(index),qReferralRow)
            End Get
        End Property
        
        ''' <summary>
        ''' These four events are raised only from the On… overrides at the end of this class, after
        ''' the matching base event has run.
        ''' </summary>
        Public Event qReferralRowChanged As qReferralRowChangeEventHandler
        
        Public Event qReferralRowChanging As qReferralRowChangeEventHandler
        
        Public Event qReferralRowDeleted As qReferralRowChangeEventHandler
        
        Public Event qReferralRowDeleting As qReferralRowChangeEventHandler
        
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function
        
        ''' <summary>
        ''' As with the dataset's Clone, the copy's column fields are rebound to the copy's own
        ''' columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As qReferralDataTable = CType(MyBase.Clone,qReferralDataTable)
            cln.InitVars
            Return cln
        End Function
        
        ''' <summary>
        ''' Rows.Add rejects a row created by another table or one whose ReferralID duplicates an
        ''' existing key.
        ''' </summary>
        Public Sub AddqReferralRow(row As qReferralRow)
            Me.Rows.Add(row)
        End Sub
        
        Public Function NewqReferralRow() As qReferralRow
            Return CType(Me.NewRow,qReferralRow)
        End Function
        
        ''' <summary>
        ''' This override makes NewRow return qReferralRow instances, which the casts in
        ''' NewqReferralRow and AddqReferralRow rely on.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(builder As DataRowBuilder) As DataRow
            Return New qReferralRow(builder)
        End Function
        
        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qReferralRow)
        End Function
        
        Public Sub RemoveqReferralRow(row As qReferralRow)
            Me.Rows.Remove(row)
        End Sub
        
        ''' <summary>
        ''' Describes the table for XML schema consumers as a sequence of any number of XML Schema
        ''' elements followed by one DiffGram element, with fixed attributes naming the dataset
        ''' namespace and the table type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence
            Dim ds As qReferralDataSet = New qReferralDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            ' MinOccurs 0 and MaxOccurs Decimal.MaxValue make the inline schema part optional and
            ' unbounded.
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            ' The DiffGram part is required exactly once; MaxOccurs is left at the schema default
            ' of one.
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "qReferralDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function
        
        ''' <summary>
        ''' The base constructor restores columns and rows from info; InitVars then binds the cached
        ''' column fields to them.
        ''' </summary>
        Protected Sub New(info As SerializationInfo, context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars
        End Sub
        
        Public ReadOnly Property ReferralIDColumn As DataColumn
            Get
                Return Me.columnReferralID
            End Get
        End Property
        
        Public ReadOnly Property ReferralDescriptionColumn As DataColumn
            Get
                Return Me.columnReferralDescription
            End Get
        End Property
        
        Public ReadOnly Property ReferralIsActiveColumn As DataColumn
            Get
                Return Me.columnReferralIsActive
            End Get
        End Property
        
        ''' <summary>
        ''' ReferralID is not set here; the auto-increment column fills it, so in a new empty table
        ''' the first call gets -1 and the second -2.
        ''' </summary>
        Public Function AddqReferralRow(referralDescription As String, referralIsActive As Boolean) As qReferralRow
            Dim rowqReferralRow As qReferralRow = CType(Me.NewRow,qReferralRow)
            ' A description longer than the column's MaxLength of 50 is rejected when assigned
            ' here.
            rowqReferralRow("ReferralDescription") = referralDescription
            rowqReferralRow("ReferralIsActive") = referralIsActive
            Me.Rows.Add(rowqReferralRow)
            Return rowqReferralRow
        End Function
        
        ''' <summary>
        ''' Looks up by the primary key set in InitClass and returns Nothing when no row has that
        ''' ID.
        ''' </summary>
        Public Function FindByReferralID(referralID As Long) As qReferralRow
            Return CType(Me.Rows.Find(New Object() {referralID}),qReferralRow)
        End Function
        
        ''' <summary>
        ''' Columns are looked up by name; a missing column leaves its field as Nothing, and row
        ''' properties that use that field then fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnReferralID = MyBase.Columns("ReferralID")
            Me.columnReferralDescription = MyBase.Columns("ReferralDescription")
            Me.columnReferralIsActive = MyBase.Columns("ReferralIsActive")
        End Sub
        
        Public Sub InitClass()
            ' The key column is a unique, non-null Int64 with seed and step of -1, so rows added
            ' locally are numbered -1, -2, -3 and so on.
            Me.columnReferralID = New DataColumn("ReferralID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnReferralID.AllowDBNull = false
            Me.columnReferralID.Caption = "Referral ID"
            Me.columnReferralID.Unique = true
            Me.columnReferralID.AutoIncrement = true
            Me.columnReferralID.AutoIncrementSeed = -1
            Me.columnReferralID.AutoIncrementStep = -1
            ' The extended properties below are string metadata carried with the schema; nothing
            ' in this file reads them back.
            Me.columnReferralID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnReferralID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnReferralID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnReferralID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnReferralID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnReferralID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnReferralID.ExtendedProperties.Add("IsKey", "true")
            Me.columnReferralID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnReferralID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnReferralID.ExtendedProperties.Add("Description", "Referral ID")
            Me.columnReferralID.ExtendedProperties.Add("Length", "12")
            Me.columnReferralID.ExtendedProperties.Add("Decimals", "0")
            Me.columnReferralID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnReferralID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnReferralID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnReferralID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnReferralID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnReferralID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnReferralID.ExtendedProperties.Add("Deklarit.InternalName", "ReferralID")
            MyBase.Columns.Add(Me.columnReferralID)
            ' Description is a required string; MaxLength 50 matches the "Length" metadata
            ' recorded below.
            Me.columnReferralDescription = New DataColumn("ReferralDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnReferralDescription.AllowDBNull = false
            Me.columnReferralDescription.Caption = "Referral Description"
            Me.columnReferralDescription.MaxLength = 50
            ' With a DBNull default and AllowDBNull False, a new row whose description is never
            ' assigned is rejected when it is added to the table.
            Me.columnReferralDescription.DefaultValue = System.Convert.DBNull
            Me.columnReferralDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnReferralDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnReferralDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnReferralDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnReferralDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnReferralDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnReferralDescription.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnReferralDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnReferralDescription.ExtendedProperties.Add("Description", "Referral Description")
            Me.columnReferralDescription.ExtendedProperties.Add("Length", "50")
            Me.columnReferralDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnReferralDescription.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnReferralDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnReferralDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnReferralDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnReferralDescription.ExtendedProperties.Add("Deklarit.InternalName", "ReferralDescription")
            MyBase.Columns.Add(Me.columnReferralDescription)
            ' The active flag is a required Boolean with a DBNull default, so like the description
            ' it must be assigned before the row is added.
            Me.columnReferralIsActive = New DataColumn("ReferralIsActive", GetType(System.Boolean), "", System.Data.MappingType.Element)
            Me.columnReferralIsActive.AllowDBNull = false
            Me.columnReferralIsActive.Caption = "Referral Is Active"
            Me.columnReferralIsActive.DefaultValue = System.Convert.DBNull
            Me.columnReferralIsActive.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnReferralIsActive.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnReferralIsActive.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnReferralIsActive.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnReferralIsActive.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnReferralIsActive.ExtendedProperties.Add("IsKey", "false")
            Me.columnReferralIsActive.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnReferralIsActive.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnReferralIsActive.ExtendedProperties.Add("Description", "Referral Is Active")
            Me.columnReferralIsActive.ExtendedProperties.Add("Length", "1")
            Me.columnReferralIsActive.ExtendedProperties.Add("Decimals", "0")
            Me.columnReferralIsActive.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnReferralIsActive.ExtendedProperties.Add("IsInReader", "true")
            Me.columnReferralIsActive.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnReferralIsActive.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnReferralIsActive.ExtendedProperties.Add("Deklarit.InternalName", "ReferralIsActive")
            MyBase.Columns.Add(Me.columnReferralIsActive)
            ' Setting the primary key after the column is added enables Rows.Find, and therefore
            ' FindByReferralID.
            Me.PrimaryKey = New DataColumn() {Me.columnReferralID}
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "qReferral")
            Me.ExtendedProperties.Add("Description", "qReferral")
            Me.ExtendedProperties.Add("msprop:AllowInsert", "true")
            Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            Me.ExtendedProperties.Add("msprop:AllowDelete", "true")
            Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub
        
        ''' <summary>
        ''' The base handler runs first, so untyped RowChanged subscribers see the change before
        ''' typed ones; the check skips building event arguments when nobody listens.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.qReferralRowChangedEvent) Is Nothing) Then
                RaiseEvent qReferralRowChanged(Me, New qReferralRowChangeEvent(CType(e.Row,qReferralRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern for RowChanging: base event first, then the typed event only if it has
        ''' subscribers.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.qReferralRowChangingEvent) Is Nothing) Then
                RaiseEvent qReferralRowChanging(Me, New qReferralRowChangeEvent(CType(e.Row,qReferralRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern for RowDeleted; e.Row is the row being deleted, cast to the typed row.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.qReferralRowDeletedEvent) Is Nothing) Then
                RaiseEvent qReferralRowDeleted(Me, New qReferralRowChangeEvent(CType(e.Row,qReferralRow), e.Action))
            End If
        End Sub
        
        ''' <summary>
        ''' Same pattern for RowDeleting, raised before the deletion takes effect.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.qReferralRowDeletingEvent) Is Nothing) Then
                RaiseEvent qReferralRowDeleting(Me, New qReferralRowChangeEvent(CType(e.Row,qReferralRow), e.Action))
            End If
        End Sub
        
    End Class
    
    ''' <summary>
    ''' Typed row whose properties read and write through the column references cached on its owning
    ''' table.
    ''' </summary>
    Public Class qReferralRow
        Inherits DataRow
        
        Private tableqReferral As qReferralDataTable
        
        Friend Sub New(rb As DataRowBuilder)
            MyBase.New(rb)
            ' The owning table is captured once when the row is built, so every accessor uses that
            ' table's column fields.
            Me.tableqReferral = CType(Me.Table,qReferralDataTable)
        End Sub
        
        ''' <summary>
        ''' No wrapping is done in this getter; a DBNull value here surfaces directly as
        ''' InvalidCastException from the cast.
        ''' </summary>
        Public Property ReferralID As Long
            Get
                Return CType(Me(Me.tableqReferral.ReferralIDColumn),Long)
            End Get
            Set
                Me(Me.tableqReferral.ReferralIDColumn) = value
            End Set
        End Property
        
        Public Function IsReferralIDNull() As Boolean
            Return Me.IsNull(Me.tableqReferral.ReferralIDColumn)
        End Function
        
        Public Property ReferralDescription As String
            Get
                ' A DBNull value fails the cast to String and is rethrown as
                ' StrongTypingException; check IsReferralDescriptionNull first to avoid that.
                Try 
                    Return CType(Me(Me.tableqReferral.ReferralDescriptionColumn),String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ReferralDescription because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableqReferral.ReferralDescriptionColumn) = value
            End Set
        End Property
        
        Public Function IsReferralDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableqReferral.ReferralDescriptionColumn)
        End Function
        
        ''' <summary>
        ''' The column is declared with AllowDBNull False, so a row holding DBNull here cannot be
        ''' added to or kept in the table.
        ''' </summary>
        Public Sub SetReferralDescriptionNull()
            Me(Me.tableqReferral.ReferralDescriptionColumn) = System.Convert.DBNull
        End Sub
        
        Public Property ReferralIsActive As Boolean
            Get
                ' As with the description, a DBNull value fails the cast to Boolean and is
                ' rethrown as StrongTypingException.
                Try 
                    Return CType(Me(Me.tableqReferral.ReferralIsActiveColumn),Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value ReferralIsActive because it is DBNull.", e)
                End Try
            End Get
            Set
                Me(Me.tableqReferral.ReferralIsActiveColumn) = value
            End Set
        End Property
        
        Public Function IsReferralIsActiveNull() As Boolean
            Return Me.IsNull(Me.tableqReferral.ReferralIsActiveColumn)
        End Function
        
        ''' <summary>
        ''' The same AllowDBNull False restriction applies, so this value is not accepted in an
        ''' attached row.
        ''' </summary>
        Public Sub SetReferralIsActiveNull()
            Me(Me.tableqReferral.ReferralIsActiveColumn) = System.Convert.DBNull
        End Sub
        
    End Class
    
    ''' <summary>
    ''' Event arguments for the typed row events, pairing the affected row with the DataRowAction
    ''' reported by the base event; both values are fixed at construction.
    ''' </summary>
    Public Class qReferralRowChangeEvent
        Inherits EventArgs
        
        Private eventRow As qReferralRow
        
        Private eventAction As DataRowAction
        
        Public Sub New(row As qReferralRow, action As DataRowAction)
            MyBase.New
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        
        Public ReadOnly Property Row As qReferralRow
            Get
                Return Me.eventRow
            End Get
        End Property
        
        Public ReadOnly Property Action As DataRowAction
            Get
                Return Me.eventAction
            End Get
        End Property
        
    End Class
End Class
