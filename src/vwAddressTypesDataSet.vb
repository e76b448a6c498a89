' Holds address types in a typed ADO.NET DataSet with one table, where each row pairs an Int64 ID
' with a string name of at most 50 characters. The outer class builds its schema in InitClass and
' InitClassBase and caches the table in tablexAddressTypes. It refreshes that cache through
' InitVars after cloning, XML reading, deserialization, or removal of a table from Tables. The
' nested table class defines the two columns, creates typed rows through NewRowFromBuilder, and
' re-raises each base row event as a typed event. Rows reach their values through the table's
' cached DataColumn fields, so those fields must be bound before row properties are used.
Imports System.Runtime.Serialization
Imports System.Xml
Imports System.Xml.Schema

Imports System.ComponentModel

Imports DeKlaritLibrary
Imports Deklarit.EnterpriseLibrary.Security


''' <summary>
''' Serializable so that both binary and XML serialization can rebuild the set through the protected
''' constructor that takes SerializationInfo.
''' </summary>
<Serializable()> _
Public Class vwAddressTypesDataSet
    Inherits DataSet

    ''' <summary>
    ''' Cached reference to the table, reset by InitVars. It becomes Nothing when a loaded schema
    ''' has no table named "xAddressTypes", because the reading paths add the typed table only when
    ''' that name is present.
    ''' </summary>
    Private tablexAddressTypes As xAddressTypesDataTable

    ''' <summary>
    ''' Starts as IncludeSchema. SchemaSerializationMode reads and writes this field instead of the
    ''' base value, and Clone copies it to the copy.
    ''' </summary>
    Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
    ''' <summary>
    ''' Returns the cached field, not a lookup in Tables. If the table is swapped without a call to
    ''' InitVars, this returns the old object. Content visibility tells the designer to persist what
    ''' the table holds.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Content)> Public ReadOnly Property xAddressTypes() As xAddressTypesDataTable
        Get
            Return Me.tablexAddressTypes
        End Get
    End Property

    ''' <summary>
    ''' BeginInit and EndInit bracket the schema build. The handlers are attached after InitClass,
    ''' so later removals from Tables or Relations are the only events that reach SchemaChanged.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.BeginInit()
        Me.InitClass()
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' Keeps the mode in its own field so that Clone can pass it on to the copy.
    ''' </summary>
    Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As System.Data.SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from designer serialization; with ShouldSerializeTables returning False, the tables
    ''' come from InitClass rather than from persisted designer code.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property

    ''' <summary>
    ''' DefaultValue(True) marks True as the default, so the designer persists this property only
    ''' when it is False.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)> Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal Value As Boolean)
            MyBase.EnforceConstraints = Value
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds only the name, namespace and table. The extended properties that InitClass adds are
    ''' not set on this path. The base class decides when to call it.
    ''' </summary>
    Protected Overrides Sub InitializeDerivedDataSet()
        Me.BeginInit()
        Me.InitClassBase()
        Me.EndInit()
    End Sub

    ''' <summary>
    ''' MyBase.Clone yields an instance of this type with the schema copied. InitVars then looks the
    ''' table and its columns up again by name in the copy, so the cached fields match what the
    ''' copy's collections hold.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As vwAddressTypesDataSet = CType(MyBase.Clone, vwAddressTypesDataSet)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function

    ''' <summary>
    ''' Returning False keeps the designer from writing out the Tables collection.
    ''' </summary>
    Protected Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returning False keeps the designer from writing out the Relations collection.
    ''' </summary>
    Protected Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Returning False keeps the designer from writing out the xAddressTypes property.
    ''' </summary>
    Private Function ShouldSerializexAddressTypes() As Boolean
        Return False
    End Function


    ''' <summary>
    ''' Handles the XML path. With an inline schema, Reset empties the set and a plain DataSet reads
    ''' the stream. A typed table is created from the loaded table's properties, and Merge with
    ''' MissingSchemaAction.Add then brings in the columns and rows. Without a schema, the XML is
    ''' read straight into the existing structure.
    ''' </summary>
    Protected Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)
        If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As New DataSet()
            ds.ReadXml(reader)
            ' If the loaded XML has no such table, no typed table is added, and Merge brings in
            ' any tables it does find as plain DataTables.
            If (Not (ds.Tables("xAddressTypes")) Is Nothing) Then
                Me.Tables.Add(New xAddressTypesDataTable(ds.Tables("xAddressTypes")))
            End If
            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' Merge runs after the dataset-level properties are copied, so the merged data follows
            ' the copied CaseSensitive, Locale and EnforceConstraints settings.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' The extended properties are cleared before reading, so the ones set by InitClass are
            ' gone after this path.
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Writes the schema to a memory stream and parses it back as an XmlSchema. Without the rewind
    ''' to position 0, the reader would start at the end of the stream and find nothing.
    ''' </summary>
    Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
        Dim stream As New System.IO.MemoryStream()
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        stream.Position = 0
        Return System.Xml.Schema.XmlSchema.Read(New XmlTextReader(stream), Nothing)
    End Function

    ''' <summary>
    ''' Shorthand for refreshing both the dataset's table field and the table's column fields.
    ''' </summary>
    Friend Sub InitVars()
        Me.InitVars(True)
    End Sub

    ''' <summary>
    ''' When initTable is False, only the dataset's field is refreshed and the table's column fields
    ''' are left as they are; the binary deserialization path uses this.
    ''' </summary>
    Friend Sub InitVars(ByVal initTable As Boolean)
        Me.tablexAddressTypes = CType(Me.Tables("xAddressTypes"), xAddressTypesDataTable)
        If (initTable = True) Then
            If (Not (Me.tablexAddressTypes) Is Nothing) Then
                Me.tablexAddressTypes.InitVars()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only removals trigger a refresh. After a removal, Tables("xAddressTypes") may return
    ''' Nothing, which clears the cached field; additions are ignored.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
        If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If
    End Sub

    ''' <summary>
    ''' Schema provider for XML serialization. A throwaway instance adds its schema to xs, and the
    ''' returned type is a sequence holding one xs:any element limited to this set's namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
        Dim ds As New vwAddressTypesDataSet()
        Dim type As New System.Xml.Schema.XmlSchemaComplexType()
        Dim sequence As New System.Xml.Schema.XmlSchemaSequence()
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As New System.Xml.Schema.XmlSchemaAny()
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type
    End Function

    ''' <summary>
    ''' Signature shared by the four typed row events of the table class.
    ''' </summary>
    Public Delegate Sub xAddressTypesRowChangeEventHandler(ByVal sender As Object, ByVal e As xAddressTypesRowChangeEvent)

    ''' <summary>
    ''' Passing False tells the base constructor not to build the schema itself. For binary input,
    ''' the base has already restored the tables, so only the field cache and the handlers are set
    ''' up before returning.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)

        If Me.IsBinarySerialized(info, context) = True Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' XML path: the schema string comes from the "XmlSchema" entry. The IncludeSchema branch
        ' mirrors ReadXmlSerializable, and the other branch reads the schema into the existing
        ' structure.
        Dim strSchema As String = CStr(info.GetValue("XmlSchema", GetType(System.String)))
        If Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema Then
            Dim ds As New DataSet()
            ds.ReadXmlSchema(New XmlTextReader(New System.IO.StringReader(strSchema)))
            If Not (ds.Tables("xAddressTypes") Is Nothing) Then
                Me.Tables.Add(New xAddressTypesDataTable(ds.Tables("xAddressTypes")))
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
        ' Loads the serialized rows once the schema is in place, then attaches the handlers last,
        ' as the default constructor does.
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
        AddHandler Me.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub


    ''' <summary>
    ''' Adds the set-level extended properties. They live in a Hashtable-based collection whose Add
    ''' throws on a duplicate key, so this must run only once for each instance.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()

        Me.ExtendedProperties.Add("DataAdapterName", "vwAddressTypesDataAdapter")
        Me.ExtendedProperties.Add("BigImage", " ")
        Me.ExtendedProperties.Add("SmallImage", " ")
        Me.ExtendedProperties.Add("Image", " ")
        Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2025")
        Me.ExtendedProperties.Add("DataSetName", "vwAddressTypesDataSet")
        Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IvwAddressTypesDataAdapter")
        Me.ExtendedProperties.Add("ObjectName", "vwAddressTypes")
        Me.ExtendedProperties.Add("ObjectDescription", "vwAddressTypes")
        Me.ExtendedProperties.Add("ObjectType", "DataProvider")
        Me.ExtendedProperties.Add("ObjectPath", "\DataProviders")
        Me.ExtendedProperties.Add("NameSpace", "WeldaTra")
        Me.ExtendedProperties.Add("DataChangeFrequency", "PrettyOften")
        Me.ExtendedProperties.Add("CachePriority", "Medium")
        Me.ExtendedProperties.Add("DefaultBusinessComponent", "xAddressTypes")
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
    ''' The field is assigned before Tables.Add, so the xAddressTypes property and the row classes
    ''' can see the table as soon as it is added.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "vwAddressTypesDataSet"
        Me.Namespace = "http://www.tempuri.org/vwAddressTypes"

        Me.tablexAddressTypes = New xAddressTypesDataTable()
        Me.Tables.Add(Me.tablexAddressTypes)
    End Sub

    ''' <summary>
    ''' The table also implements IEnumerable over Rows, so For Each yields its rows typed as
    ''' Object.
    ''' </summary>
    <Serializable()> _
    Public Class xAddressTypesDataTable
        Inherits DataTable
        Implements System.Collections.IEnumerable

        ''' <summary>
        ''' Set by InitClass, or by InitVars looking them up by name. The row properties read both
        ''' fields, so they must not be Nothing when a row is accessed.
        ''' </summary>
        Private columnAddressTypeID As DataColumn
        Private columnAddressTypeName As DataColumn

        ''' <summary>
        ''' Names the table before building the columns, because InitVars and the dataset find it by
        ''' that name.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.TableName = "xAddressTypes"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub


        ''' <summary>
        ''' Copies only table-level settings, and copies CaseSensitive, Locale and Namespace only
        ''' where they differ from the source's DataSet, so matching values are left to the owning
        ''' set. No columns are copied; Merge adds them. The source table must belong to a DataSet,
        ''' because table.DataSet is dereferenced.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)
            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                Me.CaseSensitive = table.CaseSensitive
            End If
            If table.Locale.ToString <> table.DataSet.Locale.ToString Then
                Me.Locale = table.Locale
            End If
            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If
            Me.Prefix = table.Prefix
            Me.MinimumCapacity = table.MinimumCapacity
            Me.DisplayExpression = table.DisplayExpression
        End Sub


        ''' <summary>
        ''' Same as Rows.Count, which also counts rows that are marked Deleted but not yet accepted.
        ''' </summary>
        <System.ComponentModel.Browsable(False)> Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property

        ''' <summary>
        ''' Casts the row at that position; an index outside the collection raises the exception
        ''' from Rows.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xAddressTypesRow
            Get
                Return CType(Me.Rows(index), xAddressTypesRow)
            End Get
        End Property


        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function

        ''' <summary>
        ''' After the base copy, InitVars rebinds the column fields to the copy's columns by name.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xAddressTypesDataTable = CType(MyBase.Clone, xAddressTypesDataTable)
            cln.InitVars()
            Return cln
        End Function


        ''' <summary>
        ''' The row must have been created by this table, for example through NewxAddressTypesRow,
        ''' or Rows.Add rejects it.
        ''' </summary>
        Public Sub AddxAddressTypesRow(ByVal row As xAddressTypesRow)
            Me.Rows.Add(row)
        End Sub

        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder, so the cast cannot fail. The row stays detached
        ''' until it is added.
        ''' </summary>
        Public Function NewxAddressTypesRow() As xAddressTypesRow
            Dim rowxAddressTypesRow As xAddressTypesRow = CType(Me.NewRow, xAddressTypesRow)

            Return rowxAddressTypesRow
        End Function


        ''' <summary>
        ''' Every row that this table creates is an xAddressTypesRow, which makes the casts in the
        ''' events and in Item valid.
        ''' </summary>
        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xAddressTypesRow(builder)
        End Function

        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xAddressTypesRow)
        End Function


        ''' <summary>
        ''' Rows.Remove takes the row out of the collection at once, unlike Delete, which only marks
        ''' it.
        ''' </summary>
        Public Sub RemovexAddressTypesRow(ByVal row As xAddressTypesRow)
            Me.Rows.Remove(row)
        End Sub

        ''' <summary>
        ''' Schema for the table on its own. It has an optional, repeatable xs:any in the XML Schema
        ''' namespace for an inline schema, then one required diffgram element, plus fixed
        ''' attributes naming the set's namespace and the table type. Decimal.MaxValue stands for
        ''' unbounded.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
            Dim type As New System.Xml.Schema.XmlSchemaComplexType()
            Dim sequence As New System.Xml.Schema.XmlSchemaSequence()
            Dim ds As New vwAddressTypesDataSet()
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As New System.Xml.Schema.XmlSchemaAny()
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As New System.Xml.Schema.XmlSchemaAny()
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As New System.Xml.Schema.XmlSchemaAttribute()
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As New System.Xml.Schema.XmlSchemaAttribute()
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "xAddressTypesDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' All four events are raised from the On* overrides, after the base class has raised its
        ''' own untyped event.
        ''' </summary>
        Public Event xAddressTypesRowChanged As xAddressTypesRowChangeEventHandler

        Public Event xAddressTypesRowChanging As xAddressTypesRowChangeEventHandler

        Public Event xAddressTypesRowDeleted As xAddressTypesRowChangeEventHandler

        Public Event xAddressTypesRowDeleting As xAddressTypesRowChangeEventHandler


        ''' <summary>
        ''' The base restores the columns from the stream, and InitVars binds the column fields to
        ''' them by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub


        ''' <summary>
        ''' Is Nothing on a table built by the copy constructor until Merge adds the columns and
        ''' InitVars runs.
        ''' </summary>
        Public ReadOnly Property AddressTypeIDColumn() As DataColumn
            Get
                Return Me.columnAddressTypeID
            End Get
        End Property

        Public ReadOnly Property AddressTypeNameColumn() As DataColumn
            Get
                Return Me.columnAddressTypeName
            End Get
        End Property


        ''' <summary>
        ''' ItemArray fills values in column order, ID then name, matching the order in InitClass.
        ''' For example, AddxAddressTypesRow(3, "Home") gives a row with ID 3 and name "Home". A
        ''' name longer than 50 characters is rejected by MaxLength, and the row is not added.
        ''' </summary>
        Public Function AddxAddressTypesRow(ByVal addressTypeID As Long, ByVal addressTypeName As String) As xAddressTypesRow
            Dim rowxAddressTypesRow As xAddressTypesRow = CType(Me.NewRow, xAddressTypesRow)
            rowxAddressTypesRow.ItemArray = New Object() {addressTypeID, addressTypeName}
            Me.Rows.Add(rowxAddressTypesRow)
            Return rowxAddressTypesRow
        End Function

        ''' <summary>
        ''' A column that does not exist gives Nothing here instead of an error.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnAddressTypeID = MyBase.Columns("AddressTypeID")
            Me.columnAddressTypeName = MyBase.Columns("AddressTypeName")
        End Sub

        ''' <summary>
        ''' DBNull defaults make a new row start with both values null, so the typed getters throw
        ''' until the values are set. The extended properties are metadata only: the "ReadOnly" and
        ''' "AllowDBNulls" strings do not change the DataColumn's own ReadOnly or AllowDBNull
        ''' settings.
        ''' </summary>
        Public Sub InitClass()
            Me.columnAddressTypeID = New DataColumn("AddressTypeID", GetType(System.Int64), "", System.Data.MappingType.Element)
            Me.columnAddressTypeID.Caption = "Address Type ID"
            Me.columnAddressTypeID.DefaultValue = System.Convert.DBNull
            Me.columnAddressTypeID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnAddressTypeID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnAddressTypeID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnAddressTypeID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnAddressTypeID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnAddressTypeID.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnAddressTypeID.ExtendedProperties.Add("AutoNumber", "true")
            Me.columnAddressTypeID.ExtendedProperties.Add("IsKey", "false")
            Me.columnAddressTypeID.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnAddressTypeID.ExtendedProperties.Add("DeklaritType", "int")
            Me.columnAddressTypeID.ExtendedProperties.Add("Description", "Address Type ID")
            Me.columnAddressTypeID.ExtendedProperties.Add("Length", "12")
            Me.columnAddressTypeID.ExtendedProperties.Add("Decimals", "0")
            Me.columnAddressTypeID.ExtendedProperties.Add("IsDomainAttribute", "true")
            Me.columnAddressTypeID.ExtendedProperties.Add("DomainType", "AutoNumberType")
            Me.columnAddressTypeID.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnAddressTypeID.ExtendedProperties.Add("IsInReader", "true")
            Me.columnAddressTypeID.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnAddressTypeID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnAddressTypeID.ExtendedProperties.Add("Deklarit.InternalName", "AddressTypeID")
            MyBase.Columns.Add(Me.columnAddressTypeID)
            Me.columnAddressTypeName = New DataColumn("AddressTypeName", GetType(System.String), "", System.Data.MappingType.Element)
            Me.columnAddressTypeName.Caption = "Address Type Name"
            ' Enforced by DataColumn itself, so strings longer than 50 characters are rejected
            ' when they are set.
            Me.columnAddressTypeName.MaxLength = 50
            Me.columnAddressTypeName.DefaultValue = System.Convert.DBNull
            Me.columnAddressTypeName.ExtendedProperties.Add("Deklarit.IsDescription", "false")
            Me.columnAddressTypeName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
            Me.columnAddressTypeName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
            Me.columnAddressTypeName.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
            Me.columnAddressTypeName.ExtendedProperties.Add("Deklarit.WinInputMask", "")
            Me.columnAddressTypeName.ExtendedProperties.Add("Deklarit.RelevantData", "false")
            Me.columnAddressTypeName.ExtendedProperties.Add("IsKey", "true")
            Me.columnAddressTypeName.ExtendedProperties.Add("ReadOnly", "true")
            Me.columnAddressTypeName.ExtendedProperties.Add("DeklaritType", "svchar")
            Me.columnAddressTypeName.ExtendedProperties.Add("Description", "Address Type Name")
            Me.columnAddressTypeName.ExtendedProperties.Add("Length", "50")
            Me.columnAddressTypeName.ExtendedProperties.Add("Decimals", "0")
            Me.columnAddressTypeName.ExtendedProperties.Add("AllowDBNulls", "false")
            Me.columnAddressTypeName.ExtendedProperties.Add("IsInReader", "true")
            Me.columnAddressTypeName.ExtendedProperties.Add("Deklarit.Casing", "default")
            Me.columnAddressTypeName.ExtendedProperties.Add("Deklarit.IsPassword", "false")
            Me.columnAddressTypeName.ExtendedProperties.Add("Deklarit.InternalName", "AddressTypeName")
            MyBase.Columns.Add(Me.columnAddressTypeName)

            ' Table-level metadata; "OrderAttributes" names AddressTypeName, but nothing here
            ' sorts the rows.
            Me.ExtendedProperties.Add("ParentLvl", "")
            Me.ExtendedProperties.Add("LevelName", "vwAddressTypes")
            Me.ExtendedProperties.Add("Description", "xAddressTypes")
            Me.ExtendedProperties.Add("HasOrder", "true")
            Me.ExtendedProperties.Add("OrderAttributes", "AddressTypeName")
            Me.ExtendedProperties.Add("Deklarit.NumberOfRows", "0")
        End Sub


        ''' <summary>
        ''' The base call comes first, so untyped RowChanged handlers run before typed ones. The
        ''' cast holds because NewRowFromBuilder creates only typed rows.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent xAddressTypesRowChanged(Me, New xAddressTypesRowChangeEvent(CType(e.Row, xAddressTypesRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before the change is applied, with the typed row and the pending action.
        ''' </summary>
        Protected Overrides Sub OnRowChanging(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent xAddressTypesRowChanging(Me, New xAddressTypesRowChangeEvent(CType(e.Row, xAddressTypesRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised after a row is marked deleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleted(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent xAddressTypesRowDeleted(Me, New xAddressTypesRowChangeEvent(CType(e.Row, xAddressTypesRow), e.Action))
        End Sub

        ''' <summary>
        ''' Raised before a row is marked deleted.
        ''' </summary>
        Protected Overrides Sub OnRowDeleting(ByVal e As DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent xAddressTypesRowDeleting(Me, New xAddressTypesRowChangeEvent(CType(e.Row, xAddressTypesRow), e.Action))
        End Sub

    End Class

    ''' <summary>
    ''' Caches its owning table at construction, so every property reaches the columns through that
    ''' table's fields.
    ''' </summary>
    Public Class xAddressTypesRow
        Inherits DataRow
        Private tablexAddressTypes As xAddressTypesDataTable

        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablexAddressTypes = CType(Me.Table, xAddressTypesDataTable)
        End Sub

        ''' <summary>
        ''' A DBNull value fails the Long cast with an InvalidCastException, which is rethrown as a
        ''' StrongTypingException. Callers should check IsAddressTypeIDNull first.
        ''' </summary>
        Public Property AddressTypeID() As Long
            Get
                Try
                    Return CType(Me(Me.tablexAddressTypes.AddressTypeIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value AddressTypeID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As Long)
                Me(Me.tablexAddressTypes.AddressTypeIDColumn) = Value
            End Set
        End Property

        ''' <summary>
        ''' Use this before reading AddressTypeID to avoid the StrongTypingException.
        ''' </summary>
        Public Function IsAddressTypeIDNull() As Boolean
            Return Me.IsNull(Me.tablexAddressTypes.AddressTypeIDColumn)
        End Function

        ''' <summary>
        ''' Writes DBNull; the column's default AllowDBNull lets this through.
        ''' </summary>
        Public Sub SetAddressTypeIDNull()
            Me(Me.tablexAddressTypes.AddressTypeIDColumn) = System.Convert.DBNull
        End Sub

        ''' <summary>
        ''' Same pattern as AddressTypeID: a null name is reported as a StrongTypingException.
        ''' </summary>
        Public Property AddressTypeName() As String
            Get
                Try
                    Return CType(Me(Me.tablexAddressTypes.AddressTypeNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value AddressTypeName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal Value As String)
                ' Values longer than the column's MaxLength of 50 are rejected here.
                Me(Me.tablexAddressTypes.AddressTypeNameColumn) = Value
            End Set
        End Property

        Public Function IsAddressTypeNameNull() As Boolean
            Return Me.IsNull(Me.tablexAddressTypes.AddressTypeNameColumn)
        End Function

        ''' <summary>
        ''' Writes DBNull; a later read of AddressTypeName then throws until a value is set again.
        ''' </summary>
        Public Sub SetAddressTypeNameNull()
            Me(Me.tablexAddressTypes.AddressTypeNameColumn) = System.Convert.DBNull
        End Sub

    End Class

    ''' <summary>
    ''' Event data for the typed row events. Row and action are fixed at construction and only
    ''' exposed read-only.
    ''' </summary>
    Public Class xAddressTypesRowChangeEvent
        Inherits EventArgs
        Private eventRow As xAddressTypesRow
        Private eventAction As DataRowAction
        Public Sub New(ByVal row As xAddressTypesRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub
        Public ReadOnly Property Row() As xAddressTypesRow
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
