' A strongly typed DataSet with one table, qWarranty, which has an Int64 WarrantyID column and a
' String WarrantyDescription column, together with typed row, event-argument and delegate types.
' Normal construction builds the schema through InitClass and InitClassBase. The XML path
' (ReadXmlSerializable) and the serialization constructor instead rebuild the table from a plain
' DataSet and then call InitVars to rebind the cached table and column fields. Those cached fields
' must stay in step with the Tables collection, so SchemaChanged reruns InitVars whenever a table
' or relation is removed. Typed rows reach their values only through the table's cached column
' fields.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

''' <summary>
''' Marked Serializable so it can take part in runtime serialization; the protected constructor
''' taking SerializationInfo rebuilds the instance on that path.
''' </summary>
<Serializable()> _
Public Class vwWarrantyDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the qWarranty table. InitClassBase sets it on construction, and InitVars
    ''' refreshes it after cloning, deserialization or a table removal. It is Nothing when no table
    ''' of that name is in Tables.
    ''' </summary>
    Private tableqWarranty As qWarrantyDataTable

    ''' <summary>
    ''' Content visibility lets a designer serialize the table through this typed property rather
    ''' than through the hidden Tables collection.
    ''' </summary>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property qWarranty() As qWarrantyDataTable
        Get
            Return Me.tableqWarranty
        End Get
    End Property

#Region "Constructors"
    ''' <summary>
    ''' BeginInit and EndInit bracket the schema build so the table and column additions are applied
    ''' as one initialization. The handlers are attached only after InitClass, so adding the table
    ''' during construction does not reach SchemaChanged.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.BeginInit()
        Me.InitClass()
        AddHandler MyBase.Tables.CollectionChanged, New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler MyBase.Relations.CollectionChanged, New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        Me.EndInit()
    End Sub
#End Region

#Region " Custom Properties "
    ''' <summary>
    ''' Backed by a local field rather than the base, which is why Clone copies it explicitly.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal Value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = Value
        End Set
    End Property
    ''' <summary>
    ''' Defaults to IncludeSchema, so serialized output carries the full schema unless a caller
    ''' switches the mode.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = Data.SchemaSerializationMode.IncludeSchema

    ''' <summary>
    ''' Shadows the base collection only to hide it from designer serialization; it returns the same
    ''' collection object.
    ''' </summary>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' DefaultValue(True) tells designers that True is the default; get and set pass straight
    ''' through to the base property.
    ''' </summary>
    <ComponentModel.DefaultValue(True)> _
    Public Overloads Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal Value As Boolean)
            MyBase.EnforceConstraints = Value
        End Set
    End Property
#End Region

#Region " Custom Methods "
    ''' <summary>
    ''' Called by the base DataSet when a derived instance needs its schema rebuilt. It uses
    ''' InitClassBase, not InitClass, so the name, namespace and table are created without the
    ''' descriptive extended properties.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' MyBase.Clone copies the schema into a new vwWarrantyDataSet. InitVars then points the copy's
    ''' cached table field at the table in the copy's own Tables collection, not at this instance's
    ''' table.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As vwWarrantyDataSet = CType(MyBase.Clone, vwWarrantyDataSet)

        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode

        Return cln
    End Function

    ''' <summary>
    ''' Together with ShouldSerializeRelations, returns False so designers do not write out the raw
    ''' Tables and Relations collections.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function


    ''' <summary>
    ''' Private ShouldSerialize method picked up by name for the qWarranty property; returning False
    ''' makes designer serialization skip it.
    ''' </summary>
    Private Function ShouldSerializeqWarranty() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' When the reader's content includes a schema, the dataset is reset and the XML is loaded into
    ''' a plain DataSet. A typed qWarrantyDataTable is then built from that DataSet's qWarranty
    ''' table before Merge copies the data, so the rows land in the typed table rather than in a
    ''' plain one. Otherwise the XML is read straight into this dataset's existing schema.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If Me.DetermineSchemaSerializationMode(reader) = Data.SchemaSerializationMode.IncludeSchema Then
            ' Reset clears all tables and relations, so the cached table field is stale until the
            ' InitVars call at the end of this branch.
            Me.Reset()
            Dim ds As New DataSet()
            ds.ReadXml(reader)
            If (Not (ds.Tables("qWarranty")) Is Nothing) Then
                ' The copy constructor takes only table-level settings and creates no columns; the
                ' following Merge supplies the columns and rows.
                Me.Tables.Add(New qWarrantyDataTable(ds.Tables("qWarranty")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' PreserveChanges False lets incoming values overwrite existing ones, and
            ' MissingSchemaAction.Add creates any columns or tables that this dataset lacks.
            Me.Merge(ds, False, Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' Only the extended properties are cleared here; the tables built at construction are
            ' kept, and ReadXml reads into them.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Writes the schema into a memory stream and rewinds it to position 0 before parsing it back.
    ''' Without the rewind, XmlSchema.Read would start at the end of the written data.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function
#End Region

#Region "Link tables to DataSet"
    ''' <summary>
    ''' The parameterless form always passes True, so the table's own column fields are rebound as
    ''' well.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' The cast yields Nothing when no table named qWarranty exists. With initTable True, the
    ''' table's column fields are rebound too. The binary path passes False because the table's
    ''' serialization constructor has already run its own InitVars.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.tableqWarranty = CType(Tables("qWarranty"), qWarrantyDataTable)
        If (initTable) Then
            If (Not (Me.tableqWarranty) Is Nothing) Then
                Me.tableqWarranty.InitVars()
            End If
        End If
    End Sub
#End Region

#Region "Add Table of Contents"

    ''' <summary>
    ''' Only removals are handled: after a removal the cached field could point at a table no longer
    ''' in the collection, so InitVars looks it up again by name. Additions are ignored.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Adds the full dataset schema to the given set so that validators can resolve it. It then
    ''' returns a complex type whose content is a single xs:any restricted to this dataset's
    ''' namespace. A throwaway instance supplies both the schema and the namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
        Dim ds As New vwWarrantyDataSet()
        Dim type As New XmlSchemaComplexType()
        Dim sequence As New XmlSchemaSequence()
        Dim any As New XmlSchemaAny()
        xs.Add(ds.GetSchemaSerializable)
        any.Namespace = ds.Namespace
        sequence.Items.Add(any)
        type.Particle = sequence
        Return type
    End Function
#End Region

    ''' <summary>
    ''' For binary payloads the base constructor has already restored everything, so only field
    ''' binding and handler registration remain. For other payloads, the schema string stored under
    ''' XmlSchema is parsed. With IncludeSchema, a typed table is created and merged as in
    ''' ReadXmlSerializable; otherwise the schema is read directly.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        ' The False argument tells the base constructor not to build the schema itself, leaving
        ' that to the steps below.
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            AddHandler Me.Tables.CollectionChanged, New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            AddHandler Me.Relations.CollectionChanged, New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
            Return
        End If
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = Data.SchemaSerializationMode.IncludeSchema) Then
            Dim ds As New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If (Not (ds.Tables("qWarranty")) Is Nothing) Then
                Me.Tables.Add(New qWarrantyDataTable(ds.Tables("qWarranty")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            Me.Merge(ds, False, Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
        End If
        ' Loads the serialized row data into the schema just built, so it must come after the
        ' schema steps and before the handlers are attached.
        Me.GetSerializationData(info, context)
        AddHandler MyBase.Tables.CollectionChanged, New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
        AddHandler Me.Relations.CollectionChanged, New System.ComponentModel.CollectionChangeEventHandler(AddressOf Me.SchemaChanged)
    End Sub

    ''' <summary>
    ''' Calls InitClassBase for the name, namespace and table. It then records descriptive metadata
    ''' as extended properties, such as the adapter name, object type and caching hints. These
    ''' properties are added only on this constructor path, not in InitializeDerivedDataSet.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()
        Me.ExtendedProperties.Add("DataAdapterName", "vwWarrantyDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2062")
        Me.ExtendedProperties.Add("DataSetName", "vwWarrantyDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwWarrantyDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "vwWarranty")
        Me.ExtendedProperties.Add("ObjectDescription", "vwWarranty")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "WeldaTra")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "qWarranty")
        Me.ExtendedProperties.Add("Deklarit.GroupByAttributes", "")
        Me.ExtendedProperties.Add("Deklarit.GenerateCRUDForDP", "false")
        Me.ExtendedProperties.Add("Deklarit.ExtendedView", "false")
        Me.ExtendedProperties.Add("Deklarit.ShowGroupByDP", "True")
        Me.ExtendedProperties.Add("Deklarit.UseSuggestInFK", "False")
        Me.ExtendedProperties.Add("Deklarit.BCForNewOption", "")
        Me.ExtendedProperties.Add("Deklarit.DescriptionAttribute", "")
        Me.ExtendedProperties.Add("Deklarit.LowCardinality", "False")
    End Sub

    ''' <summary>
    ''' Sets the dataset name and namespace, then creates and adds the single table. InitClass and
    ''' InitializeDerivedDataSet both rely on it, and it must run before InitVars can find the table
    ''' by name.
    ''' </summary>
    Private Sub InitClassBase()
        MyBase.DataSetName = "vwWarrantyDataSet"
        MyBase.Namespace = "http://www.tempuri.org/vwWarranty"
        Me.tableqWarranty = New qWarrantyDataTable()
        MyBase.Tables.Add(Me.tableqWarranty)
    End Sub

#Region "qWarranty DataTable class"

    ''' <summary>
    ''' Typed table that implements IEnumerable over its Rows, so a For Each loop yields the rows as
    ''' qWarrantyRow instances typed as Object.
    ''' </summary>
    <System.Serializable()> _
    Public Class qWarrantyDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Cached column references used by every row accessor. InitClass fills them when it
        ''' creates the columns, and InitVars fills them when the columns already exist.
        ''' </summary>
        Private columnWarrantyID As DataColumn
        Private columnWarrantyDescription As DataColumn

        ''' <summary>
        ''' The name is set before InitClass so the dataset can later find this table as qWarranty.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "qWarranty"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings from a table read from XML or a schema; no columns are
        ''' created here. Case sensitivity, locale and namespace are set only when they differ from
        ''' the source dataset's values; otherwise the table inherits them from the dataset it
        ''' joins. Locales are compared by their string names.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If table.CaseSensitive <> _
               table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If table.Locale.ToString <> _
               table.DataSet.Locale.ToString Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> _
               table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub

        ''' <summary>
        ''' Browsable(False) hides this property from property grids; it simply reports the row
        ''' count.
        ''' </summary>
        <ComponentModel.Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' An out-of-range index throws just as Rows does. The cast holds because NewRowFromBuilder
        ''' creates every row of this table as a qWarrantyRow.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer) As qWarrantyRow
            Get
                Return CType(Me.Rows(index), qWarrantyRow)
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator()
        End Function

        ''' <summary>
        ''' The base Clone copies the columns; InitVars then points the column fields at the copy's
        ''' columns instead of this table's.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As qWarrantyDataTable = CType(MyBase.Clone, qWarrantyDataTable)
            cln.InitVars()
            Return cln
        End Function

        Public Sub AddqWarrantyRow(ByVal row As qWarrantyRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the result is a qWarrantyRow. It stays
        ''' detached until it is passed to AddqWarrantyRow.
        ''' </summary>
        Public Function NewqWarrantyRow() As qWarrantyRow
            Dim rowqWarranty As qWarrantyRow = CType(Me.NewRow, qWarrantyRow)
            Return rowqWarranty
        End Function

        ''' <summary>
        ''' This override, together with GetRowType, makes the base DataTable create and expect
        ''' qWarrantyRow instances.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New qWarrantyRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(qWarrantyRow)
        End Function

        Public Sub RemoveqWarrantyRow(ByVal row As qWarrantyRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Describes the table for XML schema consumers. It adds the dataset schema to the set and
        ''' builds a sequence of any number of XML Schema elements followed by at least one diffgram
        ''' element, both processed laxly. Fixed attributes name the dataset namespace and the table
        ''' type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
            Dim type As XmlSchemaComplexType = New XmlSchemaComplexType()
            Dim sequence As XmlSchemaSequence = New XmlSchemaSequence()
            Dim answerDataSet As vwWarrantyDataSet = New vwWarrantyDataSet()
            xs.Add(answerDataSet.GetSchemaSerializable)
            Dim any1 As XmlSchemaAny = New XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            ' MinOccurs 0 with MaxOccurs Decimal.MaxValue makes the inline schema part optional
            ' and unbounded, while the diffgram part below must appear at least once.
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As XmlSchemaAny = New XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As XmlSchemaAttribute = New XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = answerDataSet.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As XmlSchemaAttribute = New XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "qWarrantyDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base constructor restores the columns and rows; InitVars then binds the column
        ''' fields by name, which the dataset's binary path relies on.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub

        Public ReadOnly Property WarrantyIDColumn() As System.Data.DataColumn
            Get
                Return Me.columnWarrantyID
            End Get
        End Property

        Public ReadOnly Property WarrantyDescriptionColumn() As System.Data.DataColumn
            Get
                Return Me.columnWarrantyDescription
            End Get
        End Property

        Public Event qWarrantyRowChanged As qWarrantyRowChangeEventHandler

        Public Event qWarrantyRowChanging As qWarrantyRowChangeEventHandler

        Public Event qWarrantyRowDeleted As qWarrantyRowChangeEventHandler

        Public Event qWarrantyRowDeleting As qWarrantyRowChangeEventHandler

        ''' <summary>
        ''' The ItemArray order must match the order in which InitClass adds the columns: WarrantyID
        ''' first, then WarrantyDescription. For example, AddqWarrantyRow(5, "Two years") returns an
        ''' attached row whose WarrantyID is 5 and whose description is "Two years". Rows.Add raises
        ''' the changing and changed events.
        ''' </summary>
        Public Function AddqWarrantyRow(ByVal warrantyID As Long, ByVal warrantyDescription As String) As qWarrantyRow
            Dim rowqWarranty As qWarrantyRow = CType(NewRow(), qWarrantyRow)
            rowqWarranty.ItemArray = New Object() {warrantyID, warrantyDescription}
            Rows.Add(rowqWarranty)
            Return rowqWarranty
        End Function

        ''' <summary>
        ''' Looking up a column by a name that does not exist returns Nothing, so a field stays
        ''' Nothing if the schema lacks that column.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnWarrantyID = Columns("WarrantyID")
            Me.columnWarrantyDescription = Columns("WarrantyDescription")
        End Sub

        ''' <summary>
        ''' Creates both columns with DBNull defaults, so a new row starts with nulls and the typed
        ''' getters throw until values are set. MaxLength 50 makes longer description strings fail
        ''' on assignment. The extended properties only record metadata: for example, ReadOnly
        ''' "true" there does not set DataColumn.ReadOnly.
        ''' </summary>
        Public Sub InitClass()
            Me.columnWarrantyID = New DataColumn("WarrantyID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnWarrantyID.Caption = "Warranty ID"
            Me.columnWarrantyID.DefaultValue = Convert.DBNull
            Me.columnWarrantyID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnWarrantyID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnWarrantyID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnWarrantyID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnWarrantyID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnWarrantyID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnWarrantyID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnWarrantyID.ExtendedProperties.Add("IsKey", "false")
            Me.columnWarrantyID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnWarrantyID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnWarrantyID.ExtendedProperties.Add("Description", "Warranty ID")
            Me.columnWarrantyID.ExtendedProperties.Add("Length", "12")
            Me.columnWarrantyID.ExtendedProperties.Add("Decimals", "0")
            Me.columnWarrantyID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnWarrantyID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnWarrantyID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnWarrantyID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnWarrantyID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnWarrantyID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnWarrantyID.ExtendedProperties.Add("Deklarit.InternalName", "WarrantyID")
            Me.Columns.Add(Me.columnWarrantyID)
            Me.columnWarrantyDescription = New DataColumn("WarrantyDescription", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnWarrantyDescription.Caption = "Warranty Description"
            Me.columnWarrantyDescription.MaxLength = 50
            Me.columnWarrantyDescription.DefaultValue = Convert.DBNull
            Me.columnWarrantyDescription.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnWarrantyDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnWarrantyDescription.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnWarrantyDescription.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnWarrantyDescription.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnWarrantyDescription.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnWarrantyDescription.ExtendedProperties.Add("IsKey", "false")
            Me.columnWarrantyDescription.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnWarrantyDescription.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnWarrantyDescription.ExtendedProperties.Add("Description", "Warranty Description")
            Me.columnWarrantyDescription.ExtendedProperties.Add("Length", "50")
            Me.columnWarrantyDescription.ExtendedProperties.Add("Decimals", "0")
            Me.columnWarrantyDescription.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnWarrantyDescription.ExtendedProperties.Add("IsInReader", "true")
            Me.columnWarrantyDescription.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnWarrantyDescription.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnWarrantyDescription.ExtendedProperties.Add("Deklarit.InternalName", "WarrantyDescription")
            Me.Columns.Add(Me.columnWarrantyDescription)
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "vwWarranty")
            Me.ExtendedProperties.Add("Description", "qWarranty")
            Me.ExtendedProperties.Add("HasOrder", "false")
            Me.ExtendedProperties.Add("OrderAttributes", "")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub

        ''' <summary>
        ''' Each of the four overrides calls the base handler first, which raises the standard
        ''' DataTable event. It then raises the typed event with the row cast to qWarrantyRow and
        ''' the same action.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent qWarrantyRowChanged(Me, New qWarrantyRowChangeEvent(CType(e.Row, qWarrantyRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent qWarrantyRowChanging(Me, New qWarrantyRowChangeEvent(CType(e.Row, qWarrantyRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent qWarrantyRowDeleted(Me, New qWarrantyRowChangeEvent(CType(e.Row, qWarrantyRow), e.Action))
        End Sub

        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent qWarrantyRowDeleting(Me, New qWarrantyRowChangeEvent(CType(e.Row, qWarrantyRow), e.Action))
        End Sub
    End Class
#End Region

#Region "qWarranty DataRow class"
    ''' <summary>
    ''' Typed row whose accessors read through the owning table's cached column fields, so they
    ''' depend on that table's InitClass or InitVars having run.
    ''' </summary>
    Public Class qWarrantyRow
        Inherits DataRow

        Private tableqWarranty As qWarrantyDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            ' The owning table is captured once, when the builder creates the row.
            Me.tableqWarranty = CType(Me.Table, qWarrantyDataTable)
        End Sub

        ''' <summary>
        ''' A DBNull value cannot convert to Int64, and the resulting InvalidCastException is
        ''' rethrown as StrongTypingException. Call IsWarrantyIDNull first to avoid it.
        ''' </summary>
        Public Property WarrantyID() As System.Int64
            Get
                Try
                    Return CType(Me(Me.tableqWarranty.WarrantyIDColumn), Int64)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value WarrantyID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As System.Int64)
                Me(Me.tableqWarranty.WarrantyIDColumn) = Value
            End Set
        End Property

        Public Function IsWarrantyIDNull() As Boolean
            Return Me.IsNull(Me.tableqWarranty.WarrantyIDColumn)
        End Function

        Public Sub SetWarrantyIDNull()
            Me(Me.tableqWarranty.WarrantyIDColumn) = Convert.DBNull
        End Sub

        ''' <summary>
        ''' Follows the same pattern as WarrantyID: a DBNull value cannot convert to String, so the
        ''' getter throws StrongTypingException. Call IsWarrantyDescriptionNull first to avoid it.
        ''' </summary>
        Public Property WarrantyDescription() As String
            Get
                Try
                    Return CType(Me(Me.tableqWarranty.WarrantyDescriptionColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value WarrantyDescription because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                Me(Me.tableqWarranty.WarrantyDescriptionColumn) = Value
            End Set
        End Property

        Public Function IsWarrantyDescriptionNull() As Boolean
            Return Me.IsNull(Me.tableqWarranty.WarrantyDescriptionColumn)
        End Function

        Public Sub SetWarrantyDescriptionNull()
            Me(Me.tableqWarranty.WarrantyDescriptionColumn) = Convert.DBNull
        End Sub
    End Class
#End Region

#Region "qWarranty Row Event Argument class"
    ''' <summary>
    ''' Event data carrying the affected row and its DataRowAction; both values are fixed at
    ''' construction.
    ''' </summary>
    Public Class qWarrantyRowChangeEvent
        Inherits EventArgs

        Private eventRow As qWarrantyRow
        Private eventAction As DataRowAction

        Public Sub New(ByVal row As qWarrantyRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub

        Public ReadOnly Property Row() As qWarrantyRow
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
#End Region

    ''' <summary>
    ''' Signature shared by the four typed row events raised by qWarrantyDataTable.
    ''' </summary>
    Public Delegate Sub qWarrantyRowChangeEventHandler(ByVal sender As Object, ByVal e As qWarrantyRowChangeEvent)

End Class
