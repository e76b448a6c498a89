' Defines a typed DataSet holding one table, xPostcodes, with an Int64 key column PostcodeID and a
' string column PostcodeNumber, plus the typed row, event-argument and delegate types that go with
' it. On construction, InitClassBase creates the typed table, whose own InitClass defines the
' columns and primary key. The DataSet and the table cache references to that table and its
' columns in fields, and InitVars refreshes those fields by name after cloning, deserialization,
' XML loading or removal of a table. Typed rows read and write their values through the table's
' cached columns, and the table's row events are re-raised as typed events.
Option Explicit On 
Option Strict On


'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
'
' xPostcodesDataSet.vb
'
' Purpose: Defines the basic collection of information abstracted from the persistent datastore.
'
'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''


Imports System.Data.SqlTypes



<Serializable()> _
Public Class xPostcodesDataSet
       Inherits System.Data.DataSet


       ''' <summary>
       ''' Cached reference to the table named "xPostcodes", kept current by InitVars. It is Nothing
       ''' when no such table exists.
       ''' </summary>
       Private tablexPostcodes As xPostcodesDataTable

       ''' <summary>
       ''' Returned by the SchemaSerializationMode override. Clone copies it, because the base class
       ''' has no knowledge of this field.
       ''' </summary>
       Private _schemaSerializationMode As System.Data.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema


#Region "Schema and Constructor"


	''' <summary>
	''' BeginInit and EndInit bracket the schema setup. The handlers are attached after the table
	''' has been added, and SchemaChanged acts only on removals.
	''' </summary>
	Public Sub New()
		MyBase.New()
		Me.BeginInit()
		Me.InitClass()
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
		Me.EndInit()
	End Sub

	''' <summary>
	''' Passing False stops the base class from building the schema itself, so this constructor
	''' builds it. The binary branch recaches only the table; the columns are bound by the typed
	''' table's own deserialization constructor, which calls InitVars.
	''' </summary>
	Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context, False)
		If Me.IsBinarySerialized(info, context) Then
			Me.InitVars(False)
			Dim schemaChangedHandler1 As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
			AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
			AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
			Return
		End If
		' For the IncludeSchema case the schema is read into a plain DataSet first. Its xPostcodes
		' table is wrapped in a typed table that has no columns yet, and Merge with
		' MissingSchemaAction.Add then adds those columns to it before InitVars caches them.
		Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
		If (Me.DetermineSchemaSerializationMode(info, context) = System.Data.SchemaSerializationMode.IncludeSchema) Then
			Dim ds As DataSet = New DataSet()
			ds.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
			If (Not (ds.Tables.Item("xPostcodes")) Is Nothing) Then
				Me.Tables.Add(New xPostcodesDataTable(ds.Tables.Item("xPostcodes")))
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
			Me.ReadXmlSchema(New System.Xml.XmlTextReader(New System.IO.StringReader(strSchema)))
		End If
		' Row data is loaded only after the schema is in place, so the values land in the columns
		' that were built above.
		Me.GetSerializationData(info, context)
		Dim schemaChangedHandler As System.ComponentModel.CollectionChangeEventHandler = AddressOf Me.SchemaChanged
		AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
		AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
	End Sub

	''' <summary>
	''' Stores descriptive key/value pairs on the DataSet. ExtendedProperties.Add throws on a
	''' duplicate key, so this must run only once per instance.
	''' </summary>
	Private Sub InitClass()
		Me.InitClassBase()
		Me.ExtendedProperties.Add("DataAdapterName", "xPostcodesDataAdapter")
		Me.ExtendedProperties.Add("BigImage", " ")
		Me.ExtendedProperties.Add("SmallImage", " ")
		Me.ExtendedProperties.Add("Image", " ")
		Me.ExtendedProperties.Add("Deklarit.PermissionBaseId", "2010")
		Me.ExtendedProperties.Add("DataSetName", "xPostcodesDataSet")
		Me.ExtendedProperties.Add("DataAdapterInterfaceName", "IxPostcodesDataAdapter")
		Me.ExtendedProperties.Add("ObjectName", "xPostcodes")
		Me.ExtendedProperties.Add("ObjectDescription", "xPostcodes")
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
	''' Creating the typed table runs its InitClass, so the table already has both columns and its
	''' primary key when it is added here.
	''' </summary>
	Private Sub InitClassBase()
		Me.DataSetName = "xPostcodesDataSet"
		Me.Namespace = "http://www.tempuri.org/xPostcodes"
		Me.tablexPostcodes = New xPostcodesDataTable()
		Me.Tables.Add(Me.tablexPostcodes)
	End Sub

#End Region


       ''' <summary>
       ''' Returns the cached table rather than looking it up by name, so it depends on InitVars
       ''' having run after any change to Tables.
       ''' </summary>
       <System.ComponentModel.DesignerSerializationVisibilityAttribute( _
           System.ComponentModel.DesignerSerializationVisibility.Content)> _
   Public ReadOnly Property xPostcodes() As xPostcodesDataTable
           Get
               Return Me.tablexPostcodes
           End Get
   End Property

       Public Overrides Property SchemaSerializationMode() As System.Data.SchemaSerializationMode
           Get
               Return Me._schemaSerializationMode
           End Get
           Set(ByVal value As System.Data.SchemaSerializationMode)
               Me._schemaSerializationMode = value
           End Set
       End Property


       ''' <summary>
       ''' Shadowed only so the designer does not serialize the collection. Access still goes
       ''' straight to the base collection.
       ''' </summary>
       <System.ComponentModel.DesignerSerializationVisibilityAttribute( _
           System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
   Public Shadows ReadOnly Property Tables() As System.Data.DataTableCollection
           Get
               Return MyBase.Tables
           End Get
   End Property

       <System.ComponentModel.DesignerSerializationVisibilityAttribute( _
           System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
       Public Shadows ReadOnly Property Relations() As System.Data.DataRelationCollection
           Get
               Return MyBase.Relations
           End Get
       End Property

       ''' <summary>
       ''' Pass-through to the base property. The attribute declares True as the default for
       ''' designers.
       ''' </summary>
       <System.ComponentModel.DefaultValue(True)> _
       Public Shadows Property EnforceConstraints() As Boolean
           Get
               Return MyBase.EnforceConstraints
           End Get
           Set(ByVal value As Boolean)
               MyBase.EnforceConstraints = value
           End Set
       End Property


   ''' <summary>
   ''' Rebuilds only the name, namespace and table. The extended properties that InitClass adds are
   ''' not recreated here.
   ''' </summary>
   Protected Overrides Sub InitializeDerivedDataSet()
           Me.BeginInit()
           Me.InitClassBase()
           Me.EndInit()
   End Sub

   ''' <summary>
   ''' The clone's cached table and column fields are re-read by name, so they point at the clone's
   ''' own table instead of stale objects.
   ''' </summary>
   Public Overrides Function Clone() As DataSet
           Dim cln As xPostcodesDataSet = CType(MyBase.Clone(), xPostcodesDataSet)
           cln.InitVars()
           cln.SchemaSerializationMode = Me.SchemaSerializationMode
           Return cln
   End Function

   ''' <summary>
   ''' Returning False for tables, relations and the typed table stops them from being serialized
   ''' separately from the schema that already describes them.
   ''' </summary>
   Protected Overrides Function ShouldSerializeTables() As Boolean
           Return False
   End Function

   Protected Overrides Function ShouldSerializeRelations() As Boolean
           Return False
   End Function
   Private Function ShouldSerializexPostcodes() As Boolean
           Return False
   End Function

   ''' <summary>
   ''' Reset clears the current tables first. The IncludeSchema branch then follows the same
   ''' wrap-and-merge steps as the deserialization constructor, and both branches end with InitVars
   ''' so the cached fields match the loaded tables.
   ''' </summary>
   Protected Overrides Sub ReadXmlSerializable(ByVal reader As System.Xml.XmlReader)
           If (Me.DetermineSchemaSerializationMode(reader) = System.Data.SchemaSerializationMode.IncludeSchema) Then
               Me.Reset()
               Dim ds As DataSet = New DataSet()
               ds.ReadXml(reader)
               If (Not (ds.Tables.Item("xPostcodes")) Is Nothing) Then
                   Me.Tables.Add(New xPostcodesDataTable(ds.Tables.Item("xPostcodes")))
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
               Me.ExtendedProperties.Clear()
               Me.ReadXml(reader)
               Me.InitVars()
           End If

   End Sub

   ''' <summary>
   ''' The stream is rewound to position 0 after writing. Without that, reading would start at the
   ''' end of the stream and find no schema.
   ''' </summary>
   Protected Overrides Function GetSchemaSerializable() As System.Xml.Schema.XmlSchema
           Dim stream As System.IO.MemoryStream = New System.IO.MemoryStream()
           Me.WriteXmlSchema(New System.Xml.XmlTextWriter(stream, Nothing))
           stream.Position = 0
           Return System.Xml.Schema.XmlSchema.Read(New System.Xml.XmlTextReader(stream), Nothing)
   End Function

   Friend Overloads Sub InitVars()
           Me.InitVars(True)
       End Sub

       ''' <summary>
       ''' If the "xPostcodes" table is absent, the field becomes Nothing. If a table of that name
       ''' exists but is not an xPostcodesDataTable, the CType throws. Passing False leaves the
       ''' column fields untouched.
       ''' </summary>
       Friend Overloads Sub InitVars(ByVal initTable As Boolean)
           Me.tablexPostcodes = CType(MyBase.Tables.Item("xPostcodes"), xPostcodesDataTable)
           If initTable = True Then
               If (Not (Me.tablexPostcodes) Is Nothing) Then
                   Me.tablexPostcodes.InitVars()
               End If
           End If
       End Sub

   ''' <summary>
   ''' Only removals are handled. After a removal the cached field is refreshed and becomes Nothing
   ''' rather than keeping a detached table.
   ''' </summary>
   Private Sub SchemaChanged(ByVal sender As Object, ByVal e As System.ComponentModel.CollectionChangeEventArgs)
           If (e.Action = System.ComponentModel.CollectionChangeAction.Remove) Then
               Me.InitVars
           End If
   End Sub


   ''' <summary>
   ''' Builds a fresh instance only to add its schema to the set. It returns a type whose single
   ''' wildcard element is limited to this DataSet's namespace.
   ''' </summary>
   Public Shared Function GetTypedDataSetSchema(ByVal xs As System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
           Dim ds As xPostcodesDataSet = New xPostcodesDataSet()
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
   ''' Typed table whose rows are always xPostcodesRow, because NewRowFromBuilder creates them.
   ''' Enumerating it yields the rows of its Rows collection.
   ''' </summary>
   <Serializable()> _
   Public Class xPostcodesDataTable
		Inherits DataTable
           Implements System.Collections.IEnumerable
		
		''' <summary>
		''' Set by InitClass when the table is built from scratch, or by InitVars when the columns
		''' already exist.
		''' </summary>
		Private columnPostcodeID As DataColumn			
		Private columnPostcodeNumber As DataColumn
		
#Region "Schema and Constructor"

	
	Public Sub New()
		MyBase.New()
		Me.TableName = "xPostcodes"
		Me.BeginInit		
		InitClass
		Me.EndInit			
	End Sub
	
	''' <summary>
	''' Copies only table-level settings and no columns. CaseSensitive, Locale and Namespace are
	''' copied only where they differ from the source table's DataSet, so otherwise the values from
	''' the DataSet this table later joins apply. The source table must belong to a DataSet.
	''' </summary>
	Friend Sub New(ByVal table As DataTable)
		MyBase.New(table.TableName)
		If table.CaseSensitive <> table.DataSet.CaseSensitive Then Me.CaseSensitive = table.CaseSensitive
		If table.Locale.ToString() <> table.DataSet.Locale.ToString() Then Me.Locale = table.Locale
		If table.Namespace <> table.DataSet.Namespace Then Me.Namespace = table.Namespace			
		Me.Prefix = table.Prefix
		Me.MinimumCapacity = table.MinimumCapacity
		Me.DisplayExpression = table.DisplayExpression
	End Sub


	''' <summary>
	''' The base constructor restores the columns, and InitVars then binds the cached fields to them
	''' by name.
	''' </summary>
	Protected Sub New(ByVal info As System.Runtime.Serialization.SerializationInfo, ByVal context As System.Runtime.Serialization.StreamingContext)
		MyBase.New(info, context)
		InitVars()
	End Sub
	
#End Region

	''' <summary>
	''' Nothing until InitClass or InitVars has run, for example on a table created by the copy
	''' constructor before Merge adds its columns.
	''' </summary>
	Public ReadOnly Property PostcodeIDColumn() As DataColumn
		Get
			Return Me.columnPostcodeID
		End Get
	End Property
	
	Public ReadOnly Property PostcodeNumberColumn() As DataColumn
		Get
			Return Me.columnPostcodeNumber
		End Get
	End Property

       ''' <summary>
       ''' Raised from the OnRow overrides after the base class handling, so the standard DataTable
       ''' events fire first.
       ''' </summary>
       Public Event xPostcodesRowChanged As xPostcodesRowChangeEventHandler

       Public Event xPostcodesRowChanging As xPostcodesRowChangeEventHandler

       Public Event xPostcodesRowDeleted As xPostcodesRowChangeEventHandler

       Public Event xPostcodesRowDeleting As xPostcodesRowChangeEventHandler


       <System.ComponentModel.Browsable(False)> _
       Public ReadOnly Property Count() As Integer
           Get
               Return Me.Rows.Count
           End Get
       End Property


       ''' <summary>
       ''' The cast succeeds for every row this table creates, since NewRowFromBuilder returns
       ''' xPostcodesRow.
       ''' </summary>
       Default Public ReadOnly Property Item(ByVal index As Integer) As xPostcodesRow
           Get
               Return CType(Me.Rows(index), xPostcodesRow)
           End Get
       End Property
       Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
           Return Me.Rows.GetEnumerator()
       End Function

       ''' <summary>
       ''' Same reason as the DataSet's Clone: the cached column fields are re-read from the clone's
       ''' own columns.
       ''' </summary>
       Public Overrides Function Clone() As DataTable
           Dim cln As xPostcodesDataTable = CType(MyBase.Clone(), xPostcodesDataTable)
           cln.InitVars()
           Return cln
       End Function

       ''' <summary>
       ''' Rows.Add throws if PostcodeNumber is still DBNull, because that column disallows nulls.
       ''' </summary>
       Public Overloads Sub AddxPostcodesRow(ByVal row As xPostcodesRow)
           Me.Rows.Add(row)
       End Sub

       ''' <summary>
       ''' The returned row is detached, but it already holds the next PostcodeID from the
       ''' auto-increment sequence.
       ''' </summary>
       Public Function NewxPostcodesRow() As xPostcodesRow
           Dim row As xPostcodesRow = CType(Me.NewRow(), xPostcodesRow)
           Return row
       End Function

       ''' <summary>
       ''' This override is what makes NewRow and every row-creating path in DataTable produce
       ''' xPostcodesRow.
       ''' </summary>
       Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
           Return New xPostcodesRow(builder)
       End Function

       Protected Overrides Function GetRowType() As Type
           Return GetType(xPostcodesRow)
       End Function

       ''' <summary>
       ''' Rows.Remove takes the row out of the table entirely instead of marking it Deleted, so no
       ''' pending deletion remains for it.
       ''' </summary>
       Public Sub RemovexPostcodesRow(ByVal row As xPostcodesRow)
           Me.Rows.Remove(row)
       End Sub
	
    ''' <summary>
    ''' Describes the table for schema export. It contains any number of elements from the XML
    ''' Schema namespace, at least one diffgram element, and fixed namespace and tableTypeName
    ''' attributes. Decimal.MaxValue as MaxOccurs stands for unbounded.
    ''' </summary>
    Public Shared Function GetTypedTableSchema(ByVal xs as System.Xml.Schema.XmlSchemaSet) As System.Xml.Schema.XmlSchemaComplexType
       
   		Dim type as System.Xml.Schema.XmlSchemaComplexType = New System.Xml.Schema.XmlSchemaComplexType()
		Dim sequence as System.Xml.Schema.XmlSchemaSequence = new System.Xml.Schema.XmlSchemaSequence()
		Dim ds as xPostcodesDataSet = new xPostcodesDataSet()
		xs.Add(ds.GetSchemaSerializable)
		Dim any1 as System.Xml.Schema.XmlSchemaAny = new System.Xml.Schema.XmlSchemaAny()
		any1.Namespace = "http://www.w3.org/2001/XMLSchema"
		any1.MinOccurs = new Decimal(0)
		any1.MaxOccurs = Decimal.MaxValue
		any1.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
		sequence.Items.Add(any1)
		Dim any2 as System.Xml.Schema.XmlSchemaAny = new System.Xml.Schema.XmlSchemaAny()
		any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
		any2.MinOccurs = new Decimal(1)
		any2.ProcessContents = System.Xml.Schema.XmlSchemaContentProcessing.Lax
		sequence.Items.Add(any2)			
		Dim attribute1 as System.Xml.Schema.XmlSchemaAttribute = new System.Xml.Schema.XmlSchemaAttribute()
		attribute1.Name = "namespace"
		attribute1.FixedValue = ds.Namespace
		type.Attributes.Add(attribute1)
		Dim attribute2 as System.Xml.Schema.XmlSchemaAttribute = new System.Xml.Schema.XmlSchemaAttribute()
		attribute2.Name = "tableTypeName"
		attribute2.FixedValue = "xPostcodesDataTable"
		type.Attributes.Add(attribute2)
		type.Particle = sequence
		Return type
	    
End Function
		
	''' <summary>
	''' Looks the columns up by name. A missing column leaves its field Nothing.
	''' </summary>
	Friend Overloads Sub InitVars()			
   		Me.columnPostcodeID = Me.Columns("PostcodeID")			
   		Me.columnPostcodeNumber = Me.Columns("PostcodeNumber")			
	End Sub
	
	''' <summary>
	''' Builds both columns, the primary key and the metadata. ExtendedProperties.Add and
	''' Columns.Add both throw on duplicates, so this runs only on a fresh table.
	''' </summary>
	Public Sub InitClass()			
		Me.columnPostcodeID = New DataColumn("PostcodeID", GetType(System.Int64), "", System.Data.MappingType.Element)
		Me.columnPostcodeID.AllowDBNull = false
		Me.columnPostcodeID.Caption = "Postcode ID"
           Me.columnPostcodeID.Unique = true
		' The seed and step of -1 give new rows temporary keys of -1, -2, -3 and so on, unique
		' within this table. For example, two calls to NewxPostcodesRow yield -1 and then -2.
		Me.columnPostcodeID.AutoIncrement = true
		Me.columnPostcodeID.AutoIncrementSeed = -1
		Me.columnPostcodeID.AutoIncrementStep = -1            
		Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.IsDescription", "false")
		Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
		Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
		Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
		Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.WinInputMask", "")
		Me.columnPostcodeID.ExtendedProperties.Add("AutoNumber", "true")
		Me.columnPostcodeID.ExtendedProperties.Add("IsKey", "true")
		Me.columnPostcodeID.ExtendedProperties.Add("ReadOnly", "false")
		Me.columnPostcodeID.ExtendedProperties.Add("DeklaritType", "int")
		Me.columnPostcodeID.ExtendedProperties.Add("Description", "Postcode ID")
		Me.columnPostcodeID.ExtendedProperties.Add("Length", "12")
		Me.columnPostcodeID.ExtendedProperties.Add("Decimals", "0")
		Me.columnPostcodeID.ExtendedProperties.Add("IsDomainAttribute", "true")
		Me.columnPostcodeID.ExtendedProperties.Add("DomainType", "AutoNumberType")
		Me.columnPostcodeID.ExtendedProperties.Add("AllowDBNulls", "false")
		Me.columnPostcodeID.ExtendedProperties.Add("IsInReader", "true")
		Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.Casing", "default")
		Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.IsPassword", "false")
		Me.columnPostcodeID.ExtendedProperties.Add("Deklarit.InternalName", "PostcodeID")
		Me.Columns.Add(Me.columnPostcodeID)			
		' The default is DBNull while AllowDBNull is False, so every new row must have
		' PostcodeNumber assigned before it is added. MaxLength 50 rejects longer strings when
		' they are set.
		Me.columnPostcodeNumber = New DataColumn("PostcodeNumber", GetType(System.String), "", System.Data.MappingType.Element)
		Me.columnPostcodeNumber.AllowDBNull = false
		Me.columnPostcodeNumber.Caption = "Postcode Number"
		Me.columnPostcodeNumber.MaxLength = 50
		Me.columnPostcodeNumber.DefaultValue = System.Convert.DBNull
		Me.columnPostcodeNumber.ExtendedProperties.Add("Deklarit.IsDescription", "false")
		Me.columnPostcodeNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnForm", "true")
		Me.columnPostcodeNumber.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith", "true")
		Me.columnPostcodeNumber.ExtendedProperties.Add("Deklarit.WinGridFormat", "")
		Me.columnPostcodeNumber.ExtendedProperties.Add("Deklarit.WinInputMask", "")
		Me.columnPostcodeNumber.ExtendedProperties.Add("IsKey", "false")
		Me.columnPostcodeNumber.ExtendedProperties.Add("ReadOnly", "false")
		Me.columnPostcodeNumber.ExtendedProperties.Add("DeklaritType", "svchar")
		Me.columnPostcodeNumber.ExtendedProperties.Add("Description", "Postcode Number")
		Me.columnPostcodeNumber.ExtendedProperties.Add("Length", "50")
		Me.columnPostcodeNumber.ExtendedProperties.Add("Decimals", "0")
		Me.columnPostcodeNumber.ExtendedProperties.Add("AllowDBNulls", "false")
		Me.columnPostcodeNumber.ExtendedProperties.Add("IsInReader", "true")
		Me.columnPostcodeNumber.ExtendedProperties.Add("Deklarit.Casing", "default")
		Me.columnPostcodeNumber.ExtendedProperties.Add("Deklarit.IsPassword", "false")
		Me.columnPostcodeNumber.ExtendedProperties.Add("Deklarit.InternalName", "PostcodeNumber")
		Me.Columns.Add(Me.columnPostcodeNumber)
		
		' The primary key is what Rows.Find in FindByPostcodeID searches, and it also enforces
		' that PostcodeID values are unique.
		Me.PrimaryKey = New DataColumn() {Me.columnPostcodeID}
		
		Me.ExtendedProperties.Add("ParentLvl", "")
		Me.ExtendedProperties.Add("LevelName", "xPostcodes")
		Me.ExtendedProperties.Add("Description", "xPostcodes")	
		Me.ExtendedProperties.Add("msprop:AllowInsert", "true")	
		Me.ExtendedProperties.Add("msprop:AllowUpdate", "true")	
		Me.ExtendedProperties.Add("msprop:AllowDelete", "true")	
		Me.ExtendedProperties.Add("Deklarit.DefaultSortString", "")	
		Me.ExtendedProperties.Add("Deklarit.EditInDataGrid", "True")
	End Sub

       ''' <summary>
       ''' PostcodeID is not passed in. It comes from the auto-increment sequence when NewRow
       ''' creates the row, so the first row added this way gets -1.
       ''' </summary>
       Public Overloads Function AddxPostcodesRow(ByVal postcodeNumber As String) As xPostcodesRow
           Dim rowxPostcodesRow As xPostcodesRow = CType(Me.NewRow(), xPostcodesRow)

           rowxPostcodesRow("PostcodeNumber") = postcodeNumber

           Me.Rows.Add(rowxPostcodesRow)

           Return rowxPostcodesRow
       End Function

       ''' <summary>
       ''' Searches by primary key. It returns Nothing when no row has that PostcodeID.
       ''' </summary>
       Public Function FindByPostcodeID(ByVal postcodeID As Long) As xPostcodesRow
           Return CType(Me.Rows.Find(New Object() {postcodeID}), xPostcodesRow)
       End Function

       ''' <summary>
       ''' The base handler runs first, then the typed event wraps the same row and action.
       ''' </summary>
       Protected Overrides Sub OnRowChanged(ByVal e As System.Data.DataRowChangeEventArgs)
           MyBase.OnRowChanged(e)
           RaiseEvent xPostcodesRowChanged(Me, New xPostcodesRowChangeEvent(CType(e.Row, xPostcodesRow), e.Action))
       End Sub

       Protected Overrides Sub OnRowChanging(ByVal e As System.Data.DataRowChangeEventArgs)
           MyBase.OnRowChanging(e)
           RaiseEvent xPostcodesRowChanging(Me, New xPostcodesRowChangeEvent(CType(e.Row, xPostcodesRow), e.Action))
       End Sub

       Protected Overrides Sub OnRowDeleted(ByVal e As System.Data.DataRowChangeEventArgs)
           MyBase.OnRowDeleted(e)
           RaiseEvent xPostcodesRowDeleted(Me, New xPostcodesRowChangeEvent(CType(e.Row, xPostcodesRow), e.Action))
       End Sub

       Protected Overrides Sub OnRowDeleting(ByVal e As System.Data.DataRowChangeEventArgs)
           MyBase.OnRowDeleting(e)
           RaiseEvent xPostcodesRowDeleting(Me, New xPostcodesRowChangeEvent(CType(e.Row, xPostcodesRow), e.Action))
       End Sub
End Class
	
   ''' <summary>
   ''' Typed row whose properties read and write through the column objects cached on its table.
   ''' </summary>
   Public Class xPostcodesRow
       Inherits DataRow


       ''' <summary>
       ''' Captured in the constructor, since Me.Table always refers to the xPostcodesDataTable that
       ''' created the row.
       ''' </summary>
       Private tablexPostcodes As xPostcodesDataTable


       Friend Sub New(ByVal rb As DataRowBuilder)
           MyBase.New(rb)
           Me.tablexPostcodes = CType(Me.Table, xPostcodesDataTable)
       End Sub


       Public Property PostcodeID() As Long
           Get
               Return CType(Me(Me.tablexPostcodes.PostcodeIDColumn), Long)
           End Get
           Set(ByVal value As Long)
               Me(Me.tablexPostcodes.PostcodeIDColumn) = value
           End Set
       End Property

       Public Function IsPostcodeIDNull() As Boolean
           Return Me.IsNull(Me.tablexPostcodes.PostcodeIDColumn)
       End Function

       ''' <summary>
       ''' Reading a DBNull value makes the cast fail. That failure is rethrown as
       ''' StrongTypingException, for example on a new row whose number has not been set yet. Check
       ''' IsPostcodeNumberNull first.
       ''' </summary>
       Public Property PostcodeNumber() As String
           Get
               Try
                   Return CType(Me(Me.tablexPostcodes.PostcodeNumberColumn), String)
               Catch e As InvalidCastException
                   Throw New StrongTypingException("Cannot get value PostcodeNumber because it is DBNull.", e)
               End Try
           End Get
           Set(ByVal value As String)
               Me(Me.tablexPostcodes.PostcodeNumberColumn) = value
           End Set
       End Property

       Public Function IsPostcodeNumberNull() As Boolean
           Return Me.IsNull(Me.tablexPostcodes.PostcodeNumberColumn)
       End Function

       ''' <summary>
       ''' Once this is set, the getter throws StrongTypingException until a string is assigned
       ''' again.
       ''' </summary>
       Public Sub SetPostcodeNumberNull()
           Me(Me.tablexPostcodes.PostcodeNumberColumn) = System.Convert.DBNull
       End Sub

   End Class

 
   ''' <summary>
   ''' Holds the affected row and the action for the typed row events. Both values are fixed when
   ''' the object is constructed.
   ''' </summary>
   Public Class xPostcodesRowChangeEvent
       Inherits System.EventArgs


       Private eventRow As xPostcodesRow

       Private eventAction As System.Data.DataRowAction


       Public Sub New(ByVal row As xPostcodesRow, ByVal action As System.Data.DataRowAction)
           MyBase.New()
           Me.eventRow = row
           Me.eventAction = action
       End Sub

       Public ReadOnly Property Row() As xPostcodesRow
           Get
               Return Me.eventRow
           End Get
       End Property

       Public ReadOnly Property Action() As System.Data.DataRowAction
           Get
               Return Me.eventAction
           End Get
       End Property
   End Class

 
       ''' <summary>
       ''' Signature shared by all four typed row events on xPostcodesDataTable.
       ''' </summary>
       Public Delegate Sub xPostcodesRowChangeEventHandler(ByVal sender As Object, ByVal e As xPostcodesRowChangeEvent)

   End Class
