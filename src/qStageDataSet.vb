' A strongly typed ADO.NET DataSet that holds one table, qStage, which has a Long auto-increment
' key StageID, a required description of up to 50 characters and a required Boolean active flag.
' The outer class builds the table in InitClassBase. After each clone, XML read, deserialization
' or table removal, InitVars re-binds the cached table field, and through it the table's column
' fields, by looking them up by name, so those names must match the schema. qStageDataTable
' creates the columns and primary key, produces qStageRow objects through NewRowFromBuilder, and
' re-raises the base row events as typed events that carry a qStageRowChangeEvent. qStageRow reads
' and writes values through the owning table's cached columns.
Option Explicit On 
Option Strict On

Imports System
Imports System.ComponentModel
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml

''' <summary>
''' The Serializable attribute and the protected (SerializationInfo, StreamingContext) constructor
''' together let the DataSet be rebuilt from either binary or XML-schema serialized data.
''' </summary>
<Serializable()> _
Public Class qStageDataSet
    Inherits DataSet

    ''' <summary>
    ''' This is the same object as the "qStage" entry in Tables. InitClassBase sets it, and InitVars
    ''' re-reads it by name. It becomes Nothing when that table is removed or when read XML has no
    ''' such table.
    ''' </summary>
    Private tableqStage As qStageDataTable

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property qStage() As qStageDataTable
        Get
            Return Me.tableqStage
        End Get
    End Property

    ''' <summary>
    ''' The schema is built between BeginInit and EndInit. The collection handlers are attached only
    ''' after InitClass has added the table.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        ' One handler watches both tables and relations, so a removal from either collection
        ' re-binds the cached fields.
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' The field starts as IncludeSchema, and Clone copies the current value onto the clone.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' The property is shadowed only to hide the collection from designer serialization. It still
    ''' returns the base collection unchanged.
    ''' </summary>
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' The property passes straight through to the base. The DefaultValue of True lets a designer
    ''' skip writing it when it is True.
    ''' </summary>
    <DefaultValueAttribute(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property

    ''' <summary>
    ''' Only InitClassBase runs here, so instances initialised this way get the name, namespace and
    ''' table but none of the dataset-level extended properties that InitClass adds.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub
    ''' <summary>
    ''' InitVars re-reads the table by name, so the clone's typed fields point at the table in the
    ''' clone's own Tables collection.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As qStageDataSet = CType(MyBase.Clone, qStageDataSet)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' This and the two methods below return False so a designer does not serialize these members;
    ''' the constructor recreates the schema instead.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    Private Function ShouldSerializeqStage() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' In IncludeSchema mode the XML is first read into an untyped DataSet. A typed qStageDataTable
    ''' is created from it, carrying over table settings only, and Merge then brings in the columns
    ''' and rows. Otherwise the existing typed schema is kept and the XML is read directly into this
    ''' instance.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            ' Reset clears the current tables and data, so the schema comes entirely from the
            ' incoming XML.
            Me.Reset()
            Dim ds As DataSet = New DataSet()
            ds.ReadXml(reader)
            ' When the XML has no qStage table, no typed table is added, and InitVars then leaves
            ' tableqStage as Nothing.
            If (Not (ds.Tables("qStage")) Is Nothing) Then
                Me.Tables.Add(New qStageDataTable(ds.Tables("qStage")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            ' This is set before Merge, so the incoming EnforceConstraints setting is already in
            ' effect while rows are merged.
            Me.EnforceConstraints = ds.EnforceConstraints
            ' MissingSchemaAction.Add creates the columns that the new typed table still lacks,
            ' because its Friend constructor copies only table-level settings.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' In this branch the extended properties are cleared before ReadXml, so the entries
            ' set by InitClass do not survive the read.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' The schema is written to memory and read back as an XmlSchema object.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' The stream is rewound to 0 because the writer leaves it at the end; without this,
        ' XmlSchema.Read would start at end of stream.
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' This overload is shorthand for re-binding the table field and also the table's column
    ''' fields.
    ''' </summary>
    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' Passing False re-binds only the table field and leaves the column fields as they are; the
    ''' binary-deserialization constructor uses this.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        ' CType returns Nothing when no table is named qStage. It throws InvalidCastException if
        ' such a table exists but is not a qStageDataTable.
        Me.tableqStage = CType(MyBase.Tables("qStage"), qStageDataTable)
        If (initTable = True) Then
            If (Not (Me.tableqStage) Is Nothing) Then
                Me.tableqStage.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals trigger re-binding. For example, after Tables.Remove("qStage") the cached
    ''' field becomes Nothing instead of pointing at a detached table.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' A fresh instance is used, so the schema added to xs reflects the class definition rather
    ''' than any loaded data. The returned type is a sequence holding one xs:any in the dataset's
    ''' namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As qStageDataSet = New qStageDataSet()
        Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' This delegate is shared by all four typed row events of qStageDataTable.
    ''' </summary>
    Public Delegate Sub qStageRowChangeEventHandler(ByVal sender As Object, ByVal e As qStageRowChangeEvent)

    ''' <summary>
    ''' Passing False to the base tells it not to build the schema, because this constructor does
    ''' that itself. The binary path re-binds only the table field, attaches the handlers, and
    ''' returns before the "XmlSchema" value is read.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' For non-binary data the schema arrives as a string stored under the key "XmlSchema".
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(System.String)), System.String)
        ' IncludeSchema follows the same untyped-then-typed route as ReadXmlSerializable but reads
        ' only the schema. The other mode loads the schema string straight into this instance.
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("qStage")) Is Nothing) Then
                Me.Tables.Add(New qStageDataTable(ds.Tables("qStage")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' The schema must already be in place here, because GetSerializationData loads the
        ' serialized data into the existing tables.
        Me.GetSerializationData(info, context)
        ' The handlers are attached last, so building the schema above cannot trigger
        ' SchemaChanged.
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub

    ''' <summary>
    ''' InitClass runs InitClassBase and then adds dataset-level string metadata under fixed keys.
    ''' ExtendedProperties.Add throws ArgumentException on a duplicate key, so this must run once
    ''' per instance, as the default constructor does.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        MyBase.ExtendedProperties.Add("DataAdapterName", "qStageDataAdapter")
        MyBase.ExtendedProperties.Add("BigImage", " ")
        MyBase.ExtendedProperties.Add("SmallImage", " ")
        MyBase.ExtendedProperties.Add("Image", " ")
        MyBase.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2051")
        MyBase.ExtendedProperties.Add("DataSetName", "qStageDataSet")
        MyBase.ExtendedProperties.Add("DataAdapterInterfaceName", "IqStageDataAdapter")
        MyBase.ExtendedProperties.Add("ObjectName", "qStage")
        MyBase.ExtendedProperties.Add("ObjectDescription", "qStage")
        MyBase.ExtendedProperties.Add("ObjectType", "BusinessComponent")
        MyBase.ExtendedProperties.Add("ObjectPath", "\BusinessComponents")
        MyBase.ExtendedProperties.Add("NameSpace", "WeldaTra")
        MyBase.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        MyBase.ExtendedProperties.Add("CachePriority", "Medium")
        MyBase.ExtendedProperties.Add("Deklarit.ShowGroupBy", "False")
        MyBase.ExtendedProperties.Add("Deklarit.AddNewOptionToLowCardinality", "True")
        MyBase.ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        MyBase.ExtendedProperties.Add("Deklarit.LowCardinality", "False")
    End Sub

    ''' <summary>
    ''' The table is created, stored in the field and added to Tables, so the field and the
    ''' collection entry start as the same object.
    ''' </summary>
    Private Sub InitClassBase()
        MyBase.DataSetName = "qStageDataSet"
        MyBase.Namespace = "http://www.tempuri.org/qStage"
        Me.tableqStage = New qStageDataTable()
        MyBase.Tables.Add(Me.tableqStage)
    End Sub

    ''' <summary>
    ''' The event arguments pair the typed row with the DataRowAction reported by the base event.
    ''' </summary>
    Public Class qStageRowChangeEvent
        Inherits System.EventArgs

        Private eventRow As qStageRow
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As qStageRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As qStageRow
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


    ''' <summary>
    ''' Rows of this type are created only by qStageDataTable.NewRowFromBuilder. Every accessor goes
    ''' through the owning table's cached column fields.
    ''' </summary>
    Public Class qStageRow
        Inherits System.Data.DataRow

        Private tableqStage As qStageDataTable

        ''' <summary>
        ''' The owning table is cached once as qStageDataTable; a row built for any other table type
        ''' would fail this cast.
        ''' </summary>
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tableqStage = CType(Me.Table, qStageDataTable)
        End Sub

        ''' <summary>
        ''' The getter has no StrongTypingException wrapper. The column disallows nulls and
        ''' auto-increments, so a value is present from creation.
        ''' </summary>
        Public Property StageID() As Long
            Get
                Return CType(Me(Me.tableqStage.StageIDColumn), Long)
            End Get
            Set(ByVal value As Long)
                Me(Me.tableqStage.StageIDColumn) = value
            End Set
        End Property

        ''' <summary>
        ''' There is no SetStageIDNull companion, because the column has AllowDBNull False.
        ''' </summary>
        Public Function IsStageIDNull() As Boolean
            Return Me.IsNull(Me.tableqStage.StageIDColumn)
        End Function

        ''' <summary>
        ''' Casting DBNull to String raises InvalidCastException, which is rethrown as
        ''' StrongTypingException with the original exception kept as its inner exception.
        ''' </summary>
        Public Property StageDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqStage.StageDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value StageDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                ' The column's MaxLength of 50 is checked on assignment, so a 51-character string
                ' is rejected here.
                Me(Me.tableqStage.StageDescriptionColumn) = value
            End Set
        End Property

        Public Function IsStageDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableqStage.StageDescriptionColumn)
        End Function

        ''' <summary>
        ''' The column has AllowDBNull False, so the table rejects this null when it checks the row.
        ''' </summary>
        Public Sub SetStageDescriptionNull()
            Me(Me.tableqStage.StageDescriptionColumn) = System.Convert.DBNull
        End Sub

        Public Property StageIsActive() As Boolean
            Get
                Try
                    ' As with the description, a DBNull value fails the Boolean cast and surfaces
                    ' as StrongTypingException.
                    Return CType(Me(Me.tableqStage.StageIsActiveColumn), Boolean)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value StageIsActive because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Boolean)
                Me(Me.tableqStage.StageIsActiveColumn) = value
            End Set
        End Property

        Public Function IsStageIsActiveNull() As Boolean
            Return Me.IsNull(Me.tableqStage.StageIsActiveColumn)
        End Function

        ''' <summary>
        ''' This has the same effect as SetStageDescriptionNull: the non-null column rejects DBNull
        ''' when the row is checked.
        ''' </summary>
        Public Sub SetStageIsActiveNull()
            Me(Me.tableqStage.StageIsActiveColumn) = System.Convert.DBNull
        End Sub
    End Class

    ''' <summary>
    ''' The typed table keeps one field per column so row accessors avoid looking columns up by
    ''' name.
    ''' </summary>
    <Serializable()> _
    Public Class qStageDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' These fields are set by InitClass when the table is built, and by InitVars after cloning
        ''' or deserialization.
        ''' </summary>
        Private columnStageID As DataColumn
        Private columnStageDescription As DataColumn
        Private columnStageIsActive As DataColumn

        Public Sub New()
            MyBase.New()
            MyBase.TableName = "qStage"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Only table-level settings are copied, and no columns are created, so a caller must
        ''' supply them, as Merge with MissingSchemaAction.Add does. CaseSensitive, Locale and
        ''' Namespace are copied only when they differ from the source's DataSet; otherwise they are
        ''' inherited. The source must belong to a DataSet.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If (table.CaseSensitive <> table.DataSet.CaseSensitive) Then
                MyBase.CaseSensitive = table.CaseSensitive
            End If
            ' Locales are compared by their names as strings, so en-US against en-US counts as
            ' equal and nothing is copied.
            If (table.Locale.ToString <> table.DataSet.Locale.ToString) Then
                MyBase.Locale = table.Locale
            End If
            If (table.Namespace <> table.DataSet.Namespace) Then
                MyBase.Namespace = table.Namespace
            End If
            MyBase.Prefix = table.Prefix
            MyBase.MinimumCapacity = table.MinimumCapacity
            MyBase.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Rows.Count also counts rows in the Deleted state until changes are accepted.
        ''' </summary>
        <BrowsableAttribute(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return MyBase.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' The cast always succeeds because NewRowFromBuilder builds every row. An index outside 0
        ''' to Count - 1 throws from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As qStageRow
            Get
                Return CType(MyBase.Rows(index), qStageRow)
            End Get
        End Property

        Public Event qStageRowChanged As qStageRowChangeEventHandler

        Public Event qStageRowChanging As qStageRowChangeEventHandler

        Public Event qStageRowDeleted As qStageRowChangeEventHandler

        Public Event qStageRowDeleting As qStageRowChangeEventHandler

        ''' <summary>
        ''' The enumerator yields DataRow objects, each of which is a qStageRow.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return MyBase.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' The clone's column fields are re-bound by name so they refer to the clone's own columns.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As qStageDataTable = CType(MyBase.Clone, qStageDataTable)
            cln.InitVars()
            Return cln
        End Function

        ''' <summary>
        ''' The row must have been created by this table's NewqStageRow and not yet added; Rows.Add
        ''' throws otherwise.
        ''' </summary>
        Public Sub AddqStageRow(ByVal row As qStageRow)
            MyBase.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' The new row is detached until it is added. Its StageID is filled by auto-increment when
        ''' it is created.
        ''' </summary>
        Public Function NewqStageRow() As qStageRow
            Dim rowqStageRow As qStageRow = CType(MyBase.NewRow, qStageRow)
            Return rowqStageRow
        End Function

        ''' <summary>
        ''' This override is what makes every row in the table a qStageRow.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qStageRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qStageRow)
        End Function

        Public Sub RemoveqStageRow(ByVal row As qStageRow)
            MyBase.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' The returned type has an optional, unbounded, lax wildcard in the XML Schema namespace
        ''' for the inline schema. It then has one required lax wildcard in the DataSet diffgram
        ''' namespace for the data, plus fixed attributes naming the namespace and the table type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As System.Xml.Schema.XmlSchemaSequence = New System.Xml.Schema.XmlSchemaSequence()
            Dim ds As qStageDataSet = New qStageDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            ' Decimal.MaxValue is how the schema object model expresses an unbounded maxOccurs.
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As System.Xml.Schema.XmlSchemaAny = New System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As System.Xml.Schema.XmlSchemaAttribute = New System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "qStageDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base restores columns and rows from the serialized data, and InitVars then binds the
        ''' column fields by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property StageIDColumn() As DataColumn
            Get
                Return Me.columnStageID
            End Get
        End Property

        Public ReadOnly Property StageDescriptionColumn() As DataColumn
            Get
                Return Me.columnStageDescription
            End Get
        End Property

        Public ReadOnly Property StageIsActiveColumn() As DataColumn
            Get
                Return Me.columnStageIsActive
            End Get
        End Property

        ''' <summary>
        ''' Only the description and flag are set; StageID comes from auto-increment. For example,
        ''' on a freshly built empty table the first call gets -1 and the second gets -2. An
        ''' over-long description throws at assignment.
        ''' </summary>
        Public Function AddqStageRow(ByVal stageDescription As String, ByVal stageIsActive As Boolean) As qStageRow
            Dim rowqStageRow As qStageRow
            rowqStageRow = CType(NewRow(), qStageRow)
            rowqStageRow("StageDescription") = stageDescription
            rowqStageRow("StageIsActive") = stageIsActive
            Me.Rows.Add(rowqStageRow)
            Return rowqStageRow
        End Function

        ''' <summary>
        ''' Rows.Find searches on the primary key set in InitClass and returns Nothing when no row
        ''' matches.
        ''' </summary>
        Public Function FindByStageID(ByVal stageID As Long) As qStageRow
            Return CType(Me.Rows.Find(New Object() {stageID}), qStageRow)
        End Function

        ''' <summary>
        ''' A name that is missing from Columns leaves its field as Nothing, so these names must
        ''' match those used in InitClass.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnStageID = MyBase.Columns("StageID")
            Me.columnStageDescription = MyBase.Columns("StageDescription")
            Me.columnStageIsActive = MyBase.Columns("StageIsActive")
        End Sub

        ''' <summary>
        ''' Each column is created with AllowDBNull False, a caption and string metadata, then added
        ''' to Columns; StageID becomes the primary key last.
        ''' </summary>
        Public Sub InitClass()
            Me.columnStageID = New DataColumn("StageID", GetType(Long), "", System.Data.MappingType.Element)
            Me.columnStageID.AllowDBNull = False
            Me.columnStageID.Caption = "Stage ID"
            Me.columnStageID.Unique = True
            ' With seed -1 and step -1, keys created locally run -1, -2, -3 and so on, which keeps
            ' them apart from any positive key values in the table.
            Me.columnStageID.AutoIncrement = True
            Me.columnStageID.AutoIncrementSeed = -1
            Me.columnStageID.AutoIncrementStep = -1
            ' Extended properties are plain string pairs that travel with the schema. Nothing in
            ' this class reads them back.
            Me.columnStageID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnStageID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnStageID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnStageID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnStageID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnStageID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnStageID.ExtendedProperties.Add("IsKey", "true")
            Me.columnStageID.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnStageID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnStageID.ExtendedProperties.Add("Description", "Stage ID")
            Me.columnStageID.ExtendedProperties.Add("Length", "12")
            Me.columnStageID.ExtendedProperties.Add("Decimals", "0")
            Me.columnStageID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnStageID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnStageID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnStageID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnStageID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnStageID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnStageID.ExtendedProperties.Add("Deklarit.InternalName", "StageID")
            MyBase.Columns.Add(Me.columnStageID)

            Me.columnStageDescription = New DataColumn("StageDescription", GetType(String), "", System.Data.MappingType.Element)
            Me.columnStageDescription.AllowDBNull = False
            Me.columnStageDescription.Caption = "Stage Description"
            Me.columnStageDescription.MaxLength = 50
            ' The default is DBNull and the column disallows nulls, so a new row that is added
            ' without a description fails with NoNullAllowedException.
            Me.columnStageDescription.DefaultValue = System.Convert.DBNull
            Me.columnStageDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnStageDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnStageDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnStageDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnStageDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnStageDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnStageDescription.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnStageDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnStageDescription.ExtendedProperties.Add("Description", "Stage Description")
            Me.columnStageDescription.ExtendedProperties.Add("Length", "50")
            Me.columnStageDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnStageDescription.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnStageDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnStageDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnStageDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnStageDescription.ExtendedProperties.Add("Deklarit.InternalName", "StageDescription")
            MyBase.Columns.Add(Me.columnStageDescription)

            Me.columnStageIsActive = New DataColumn("StageIsActive", GetType(Boolean), "", System.Data.MappingType.Element)
            Me.columnStageIsActive.AllowDBNull = False
            Me.columnStageIsActive.Caption = "Stage Is Active"
            ' The same rule applies here: StageIsActive must be set before the row is added.
            Me.columnStageIsActive.DefaultValue = System.Convert.DBNull
            Me.columnStageIsActive.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnStageIsActive.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnStageIsActive.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnStageIsActive.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnStageIsActive.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnStageIsActive.ExtendedProperties.Add("IsKey", "false")
            Me.columnStageIsActive.ExtendedProperties.Add("ReadOnly", "false")
            Me.columnStageIsActive.ExtendedProperties.Add("DeklaritType", "boolean")
            Me.columnStageIsActive.ExtendedProperties.Add("Description", "Stage Is Active")
            Me.columnStageIsActive.ExtendedProperties.Add("Length", "1")
            Me.columnStageIsActive.ExtendedProperties.Add("Decimals", "0")
            Me.columnStageIsActive.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnStageIsActive.ExtendedProperties.Add("IsInReader", "true")
            Me.columnStageIsActive.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnStageIsActive.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnStageIsActive.ExtendedProperties.Add("Deklarit.InternalName", "StageIsActive")
            MyBase.Columns.Add(Me.columnStageIsActive)

            ' The primary key is what lets FindByStageID and Rows.Find work. It also adds a unique
            ' constraint on StageID.
            Me.PrimaryKey = New DataColumn() {Me.columnStageID}
            MyBase.ExtendedProperties.Add("ParentLvl", "")
            MyBase.ExtendedProperties.Add("LevelName", "qStage")
            MyBase.ExtendedProperties.Add("Description", "qStage")
            MyBase.ExtendedProperties.Add("msprop:AllowInsert", "true")
            MyBase.ExtendedProperties.Add("msprop:AllowUpdate", "true")
            MyBase.ExtendedProperties.Add("msprop:AllowDelete", "true")
            MyBase.ExtendedProperties.Add("Deklarit.DefaultSortString", "")
            MyBase.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
        End Sub

        ''' <summary>
        ''' The base handler runs first and raises the untyped RowChanged event; the typed event
        ''' follows only when it has subscribers, so no args object is built otherwise.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            If (Not (Me.qStageRowChangedEvent) Is Nothing) Then
                RaiseEvent qStageRowChanged(Me, New qStageRowChangeEvent(CType(e.Row, qStageRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' RowChanging fires before the change is committed, and its typed counterpart follows the
        ''' same subscriber check.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            If (Not (Me.qStageRowChangingEvent) Is Nothing) Then
                RaiseEvent qStageRowChanging(Me, New qStageRowChangeEvent(CType(e.Row, qStageRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' The typed Deleted event is raised after the base event, in the same way as RowChanged.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            If (Not (Me.qStageRowDeletedEvent) Is Nothing) Then
                RaiseEvent qStageRowDeleted(Me, New qStageRowChangeEvent(CType(e.Row, qStageRow), e.Action))
            End If
        End Sub

        ''' <summary>
        ''' The typed Deleting event carries the row that is about to be deleted, together with the
        ''' action reported by the base event.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            If (Not (Me.qStageRowDeletingEvent) Is Nothing) Then
                RaiseEvent qStageRowDeleting(Me, New qStageRowChangeEvent(CType(e.Row, qStageRow), e.Action))
            End If
        End Sub

    End Class

End Class
