' A typed ADO.NET DataSet that holds one table, xStates, with a Long StateID column and a String
' StateName column, along with its typed row class and row-event class. The public constructor
' runs InitClass, which calls InitClassBase to create and register the table and then attaches
' string metadata to ExtendedProperties. XML reads (ReadXmlSerializable) and the deserialization
' constructor rebuild the same typed table from a plain DataSet and then merge the data into it.
' Afterwards InitVars re-reads the cached table and column fields by name, and every typed row
' accessor depends on those fields. SchemaChanged repeats that lookup whenever a table or relation
' is removed.
Imports System.Xml
Imports DeKlarit.DomainBase.Utils
Imports System.Xml.Serialization
Imports System.Xml.Schema
Imports System.IO
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.Design


<Serializable()> _
Public Class vwStatesDataSet
    Inherits DataSet


    ''' <summary>
    ''' Cached typed table. It is set in InitClassBase and re-read by name in InitVars, and it
    ''' becomes Nothing when no "xStates" table is present.
    ''' </summary>
    Private tablexStates As xStatesDataTable
    ''' <summary>
    ''' Backing field for the overridden SchemaSerializationMode, starting at IncludeSchema. Clone
    ''' copies it to the new instance.
    ''' </summary>
    Private _schemaSerializationMode As SchemaSerializationMode = SchemaSerializationMode.IncludeSchema
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property xStates() As xStatesDataTable
        Get
            Return Me.tablexStates
        End Get
    End Property

    ''' <summary>
    ''' The change handlers are attached only after InitClass, so adding xStates during construction
    ''' raises nothing here. SchemaChanged reacts only to removals anyway.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        BeginInit()
        InitClass()
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler MyBase.Relations.CollectionChanged, schemaChangedHandler
        EndInit()
    End Sub



    Public Overrides Property SchemaSerializationMode() As SchemaSerializationMode
        Get
            Return Me._schemaSerializationMode
        End Get
        Set(ByVal value As SchemaSerializationMode)
            Me._schemaSerializationMode = value
        End Set
    End Property


    ''' <summary>
    ''' Shadowed only to hide the collection from designer serialization. It returns the base
    ''' collection unchanged.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Tables() As DataTableCollection
        Get
            Return MyBase.Tables
        End Get
    End Property


    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows ReadOnly Property Relations() As DataRelationCollection
        Get
            Return MyBase.Relations
        End Get
    End Property


    ''' <summary>
    ''' Shadowed only to attach DefaultValue(True). Reads and writes go straight to the base
    ''' property.
    ''' </summary>
    <DefaultValue(True)> _
    Public Shadows Property EnforceConstraints() As Boolean
        Get
            Return MyBase.EnforceConstraints
        End Get
        Set(ByVal value As Boolean)
            MyBase.EnforceConstraints = value
        End Set
    End Property


    ''' <summary>
    ''' Rebuilds the schema through InitClassBase alone, so unlike the public constructor it adds
    ''' none of the ExtendedProperties from InitClass.
    ''' </summary>
    Protected Overloads Overrides Sub InitializeDerivedDataSet()
        BeginInit()
        InitClassBase()
        EndInit()
    End Sub


    ''' <summary>
    ''' After the base clone, InitVars re-reads the table and column fields from the clone's own
    ''' collections, so they refer to the clone's objects rather than this instance's.
    ''' </summary>
    Public Overrides Function Clone() As DataSet
        Dim cln As vwStatesDataSet = CType(MyBase.Clone, vwStatesDataSet)
        cln.InitVars()
        cln.SchemaSerializationMode = Me.SchemaSerializationMode
        Return cln
    End Function


    ''' <summary>
    ''' Returning False here, and in the two functions below, keeps the designer from writing table,
    ''' relation or xStates content into generated code.
    ''' </summary>
    Protected Overloads Overrides Function ShouldSerializeTables() As Boolean
        Return False
    End Function


    Protected Overloads Overrides Function ShouldSerializeRelations() As Boolean
        Return False
    End Function


    Private Function ShouldSerializexStates() As Boolean
        Return False
    End Function


    ''' <summary>
    ''' In the IncludeSchema branch, Reset empties this DataSet and the incoming XML is read into a
    ''' plain DataSet. xStates is then recreated as a typed table, whose copy constructor carries
    ''' only table-level settings and no columns. Merge with MissingSchemaAction.Add brings in the
    ''' columns and rows, and InitVars binds the column fields. The other branch keeps the existing
    ''' schema and reads only data into it.
    ''' </summary>
    Protected Overloads Overrides Sub ReadXmlSerializable(ByVal reader As XmlReader)

        If (Me.DetermineSchemaSerializationMode(reader) = SchemaSerializationMode.IncludeSchema) Then
            Me.Reset()
            Dim ds As DataSet = New DataSet
            ds.ReadXml(reader)
            ' If the XML has no xStates table, no typed table is added. Merge then adds whatever
            ' tables the XML holds as plain DataTables, and InitVars leaves tablexStates as
            ' Nothing.
            If (Not (ds.Tables("xStates")) Is Nothing) Then
                Me.Tables.Add(New xStatesDataTable(ds.Tables("xStates")))
            End If

            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' With preserveChanges False, the incoming rows overwrite matching current values.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            Me.ExtendedProperties.Clear()
            Me.ReadXml(reader)
            Me.InitVars()
        End If

    End Sub


    ''' <summary>
    ''' The schema is written to an in-memory stream and parsed back as an XmlSchema object.
    ''' </summary>
    Protected Overloads Overrides Function GetSchemaSerializable() As XmlSchema
        Dim stream As MemoryStream = New MemoryStream
        Me.WriteXmlSchema(New XmlTextWriter(stream, Nothing))
        ' Rewinding to position 0 is required, or the reader would start at the end of the written
        ' schema and find nothing.
        stream.Position = 0
        Return XmlSchema.Read(New XmlTextReader(stream), Nothing)

    End Function


    Friend Overloads Sub InitVars()
        Me.InitVars(True)
    End Sub


    ''' <summary>
    ''' Looks up "xStates" by name. CType throws InvalidCastException if a table of that name exists
    ''' but is a plain DataTable. With initTable False the column fields are left alone, which the
    ''' binary-deserialization path relies on because the table's own constructor already binds
    ''' them.
    ''' </summary>
    Friend Overloads Sub InitVars(ByVal initTable As Boolean)
        Me.tablexStates = CType(Me.Tables("xStates"), xStatesDataTable)
        If (initTable = True) Then
            If (Not (Me.tablexStates) Is Nothing) Then
                Me.tablexStates.InitVars()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Table and relation additions are ignored. For example, removing xStates from Tables sets
    ''' tablexStates to Nothing, so the xStates property stops returning a detached table.
    ''' </summary>
    Private Sub SchemaChanged(ByVal sender As Object, ByVal e As CollectionChangeEventArgs)
        If (e.Action = CollectionChangeAction.Remove) Then
            Me.InitVars()
        End If

    End Sub


    ''' <summary>
    ''' Builds a throwaway instance to add this DataSet's schema to xs. It returns a complex type
    ''' whose only content is an xs:any in the DataSet namespace.
    ''' </summary>
    Public Shared Function GetTypedDataSetSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType


        Dim ds As vwStatesDataSet = New vwStatesDataSet
        Dim type As XmlSchemaComplexType = New XmlSchemaComplexType
        Dim sequence As XmlSchemaSequence = New XmlSchemaSequence
        xs.Add(ds.GetSchemaSerializable)
        Dim any1 As XmlSchemaAny = New XmlSchemaAny
        any1.Namespace = ds.Namespace
        sequence.Items.Add(any1)
        type.Particle = sequence
        Return type

    End Function

    ''' <summary>
    ''' Signature shared by the four typed row events of xStatesDataTable.
    ''' </summary>
    Public Delegate Sub xStatesRowChangeEventHandler(ByVal sender As Object, ByVal e As xStatesRowChangeEvent)

    ''' <summary>
    ''' constructSchema False stops the base from building the schema itself. In the binary case the
    ''' base has already restored the tables, so only the table field is rebound and the handlers
    ''' reattached.
    ''' </summary>
    Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
        MyBase.New(info, context, False)
        If (Me.IsBinarySerialized(info, context) = True) Then
            Me.InitVars(False)
            Dim schemaChangedHandler1 As CollectionChangeEventHandler = AddressOf SchemaChanged
            AddHandler Me.Tables.CollectionChanged, schemaChangedHandler1
            AddHandler Me.Relations.CollectionChanged, schemaChangedHandler1
            Return
        End If
        ' In the XML case the schema arrives as a string under "XmlSchema" and has to be applied
        ' before GetSerializationData loads rows into it. Reversing that order would leave the
        ' data without matching columns.
        Dim strSchema As String = CType(info.GetValue("XmlSchema", GetType(String)), String)
        If (Me.DetermineSchemaSerializationMode(info, context) = SchemaSerializationMode.IncludeSchema) Then
            Dim ds As DataSet = New DataSet
            ds.ReadXmlSchema(New XmlTextReader(New StringReader(strSchema)))
            If (Not (ds.Tables("xStates")) Is Nothing) Then
                Me.Tables.Add(New xStatesDataTable(ds.Tables("xStates")))
            End If

            Me.DataSetName = ds.DataSetName
            Me.Prefix = ds.Prefix
            Me.Namespace = ds.Namespace
            Me.Locale = ds.Locale
            Me.CaseSensitive = ds.CaseSensitive
            Me.EnforceConstraints = ds.EnforceConstraints
            ' As in ReadXmlSerializable, Merge supplies the columns of the typed table, which was
            ' created empty from the schema-only DataSet.
            Me.Merge(ds, False, System.Data.MissingSchemaAction.Add)
            Me.InitVars()
        Else
            ' With ExcludeSchema, the serialized schema is read directly into this instance
            ' instead of through a temporary DataSet.
            Me.ReadXmlSchema(New XmlTextReader(New StringReader(strSchema)))
        End If
        Me.GetSerializationData(info, context)
        Dim schemaChangedHandler As CollectionChangeEventHandler = AddressOf SchemaChanged
        AddHandler MyBase.Tables.CollectionChanged, schemaChangedHandler
        AddHandler Me.Relations.CollectionChanged, schemaChangedHandler
    End Sub



    ''' <summary>
    ''' Builds the schema, then attaches designer and runtime metadata as plain string pairs.
    ''' Nothing in this class reads these values back.
    ''' </summary>
    Private Sub InitClass()
        Me.InitClassBase()

    ExtendedProperties.Add("DataAdapterName","vwStatesDataAdapter")
    ExtendedProperties.Add("BigImage"," ")
    ExtendedProperties.Add("SmallImage"," ")
    ExtendedProperties.Add("Image"," ")
    ExtendedProperties.Add("Deklarit.PermissionBaseId","2023")
    ExtendedProperties.Add("DataSetName","vwStatesDataSet")
    ExtendedProperties.Add("DataAdapterInterfaceName","IvwStatesDataAdapter")
    ExtendedProperties.Add("ObjectName","vwStates")
    ExtendedProperties.Add("ObjectDescription","vwStates")
    ExtendedProperties.Add("ObjectType","DataProvider")
    ExtendedProperties.Add("ObjectPath","\DataProviders")
    ExtendedProperties.Add("NameSpace","WeldaTra")
    ExtendedProperties.Add("DataChangeFrequency","PrettyOften")
    ExtendedProperties.Add("CachePriority","Medium")
    ExtendedProperties.Add("DefaultBusinessComponent","xStates")
    ExtendedProperties.Add("Deklarit.GroupByAttributes","")
    ExtendedProperties.Add("Deklarit.GenerateCRUDForDP","false")
    ExtendedProperties.Add("Deklarit.ExtendedView","false")
    ExtendedProperties.Add("Deklarit.ShowGroupByDP","True")
    ExtendedProperties.Add("Deklarit.UseSuggestInFK","False")
    ExtendedProperties.Add("Deklarit.BCForNewOption","")
    ExtendedProperties.Add("Deklarit.DescriptionAttribute","")
    ExtendedProperties.Add("Deklarit.LowCardinality","False")

    End Sub


    ''' <summary>
    ''' Sets the fixed DataSet name and namespace. That namespace is what GetTypedDataSetSchema and
    ''' GetTypedTableSchema put into the schemas they return.
    ''' </summary>
    Private Sub InitClassBase()
        Me.DataSetName = "vwStatesDataSet"
        Me.Namespace = "http://www.tempuri.org/vwStates"
        Me.tablexStates = New xStatesDataTable
        Me.Tables.Add(Me.tablexStates)
    End Sub



    ''' <summary>
    ''' Typed table. Its column fields are cached by InitClass or InitVars, and it turns the base
    ''' row notifications into typed events.
    ''' </summary>
    <Serializable()> _
    Public Class xStatesDataTable
        Inherits DataTable
        Implements IEnumerable

        Private columnStateID As DataColumn
        Private columnStateName As DataColumn


        Public Sub New()
            MyBase.New()
            Me.TableName = "xStates"
            Me.BeginInit()
            Me.InitClass()
            Me.EndInit()
        End Sub

        ''' <summary>
        ''' Copies only table-level settings, not columns or rows. CaseSensitive, Locale and
        ''' Namespace are copied only when they differ from the owning DataSet's values, otherwise
        ''' the new table inherits them. The source table must belong to a DataSet, because
        ''' table.DataSet is dereferenced.
        ''' </summary>
        Friend Sub New(ByVal table As DataTable)
            MyBase.New(table.TableName)

            If table.CaseSensitive <> table.DataSet.CaseSensitive Then
                CaseSensitive = table.CaseSensitive
            End If

            ' Locales are compared by their ToString names, not by object identity.
            If table.Locale.ToString <> table.DataSet.Locale.ToString Then
                Locale = table.Locale
            End If

            If table.Namespace <> table.DataSet.Namespace Then
                Me.Namespace = table.Namespace
            End If

            Prefix = table.Prefix
            MinimumCapacity = table.MinimumCapacity
            DisplayExpression = table.DisplayExpression
        End Sub


        <Browsable(False)> _
        Public ReadOnly Property Count() As Integer
            Get
                Return Me.Rows.Count
            End Get
        End Property


        ''' <summary>
        ''' The cast succeeds for rows created by NewRowFromBuilder, which returns an xStatesRow for
        ''' every row of this table.
        ''' </summary>
        Public Default ReadOnly Property Item(ByVal index As Integer) As xStatesRow
            Get
                Return CType(Me.Rows(index), xStatesRow)
            End Get
        End Property

        ''' <summary>
        ''' These events are raised by the OnRow overrides below, each one after the base handler
        ''' has run.
        ''' </summary>
        Public Event xStatesRowChanged As xStatesRowChangeEventHandler

        Public Event xStatesRowChanging As xStatesRowChangeEventHandler

        Public Event xStatesRowDeleted As xStatesRowChangeEventHandler

        Public Event xStatesRowDeleting As xStatesRowChangeEventHandler


        ''' <summary>
        ''' Enumerates the Rows collection directly, so callers receive each row typed as Object and
        ''' must cast it to xStatesRow.
        ''' </summary>
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Me.Rows.GetEnumerator
        End Function


        ''' <summary>
        ''' The base clone has no bound column fields, so InitVars looks them up by name in the
        ''' cloned table.
        ''' </summary>
        Public Overrides Function Clone() As DataTable
            Dim cln As xStatesDataTable = CType(MyBase.Clone, xStatesDataTable)
            cln.InitVars()
            Return cln
        End Function


        Public Overloads Sub AddxStatesRow(ByVal row As xStatesRow)
            Me.Rows.Add(row)
        End Sub


        ''' <summary>
        ''' NewRow goes through NewRowFromBuilder and returns a detached xStatesRow. It joins the
        ''' table only when passed to AddxStatesRow.
        ''' </summary>
        Public Function NewxStatesRow() As xStatesRow
            Dim row As xStatesRow = CType(Me.NewRow, xStatesRow)
            Return row
        End Function


        Protected Overrides Function NewRowFromBuilder(ByVal builder As DataRowBuilder) As DataRow
            Return New xStatesRow(builder)
        End Function


        Protected Overrides Function GetRowType() As System.Type
            Return GetType(xStatesRow)
        End Function


        Public Sub RemovexStatesRow(ByVal row As xStatesRow)
            Me.Rows.Remove(row)
        End Sub


        ''' <summary>
        ''' Describes the table's XML as zero or more XSD-namespace elements (Decimal.MaxValue
        ''' stands for unbounded), followed by exactly one diffgram element. Two fixed attributes
        ''' name the namespace and the table type.
        ''' </summary>
        Public Shared Function GetTypedTableSchema(ByVal xs As XmlSchemaSet) As XmlSchemaComplexType
            Dim type As XmlSchemaComplexType = New XmlSchemaComplexType
            Dim sequence As XmlSchemaSequence = New XmlSchemaSequence
            Dim ds As vwStatesDataSet = New vwStatesDataSet
            xs.Add(ds.GetSchemaSerializable)
            Dim any1 As XmlSchemaAny = New XmlSchemaAny
            any1.Namespace = "http://www.w3.org/2001/XMLSchema"
            any1.MinOccurs = New Decimal(0)
            any1.MaxOccurs = Decimal.MaxValue
            any1.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any1)
            Dim any2 As XmlSchemaAny = New XmlSchemaAny
            any2.Namespace = "urn:schemas-microsoft-com:xml-diffgram-v1"
            any2.MinOccurs = New Decimal(1)
            any2.ProcessContents = XmlSchemaContentProcessing.Lax
            sequence.Items.Add(any2)
            Dim attribute1 As XmlSchemaAttribute = New XmlSchemaAttribute
            attribute1.Name = "namespace"
            attribute1.FixedValue = ds.Namespace
            type.Attributes.Add(attribute1)
            Dim attribute2 As XmlSchemaAttribute = New XmlSchemaAttribute
            attribute2.Name = "tableTypeName"
            attribute2.FixedValue = "xStatesDataTable"
            type.Attributes.Add(attribute2)
            type.Particle = sequence
            Return type
        End Function

        ''' <summary>
        ''' The base restores the columns from the stream, and InitVars then binds the column fields
        ''' by name.
        ''' </summary>
        Protected Sub New(ByVal info As SerializationInfo, ByVal context As StreamingContext)
            MyBase.New(info, context)
            Me.InitVars()
        End Sub


        Public ReadOnly Property StateIDColumn() As DataColumn
            Get
                Return Me.columnStateID
            End Get
        End Property


        Public ReadOnly Property StateNameColumn() As DataColumn
            Get
                Return Me.columnStateName
            End Get
        End Property


        ''' <summary>
        ''' ItemArray follows column order, StateID then StateName. For example, AddxStatesRow(5,
        ''' "Alpha") yields a row with StateID 5 and StateName "Alpha". A name longer than 50
        ''' characters is rejected by MaxLength.
        ''' </summary>
        Public Overloads Function AddxStatesRow(ByVal stateID As Long, ByVal stateName As String) As xStatesRow
            Dim rowxStatesRow As xStatesRow = CType(Me.NewRow, xStatesRow)
            rowxStatesRow.ItemArray = New Object() {stateID, stateName}
            Me.Rows.Add(rowxStatesRow)
            Return rowxStatesRow
        End Function

        ''' <summary>
        ''' If either column name is missing, the matching field becomes Nothing and the typed row
        ''' accessors fail.
        ''' </summary>
        Friend Sub InitVars()
            Me.columnStateID = MyBase.Columns("StateID")
            Me.columnStateName = MyBase.Columns("StateName")
        End Sub

        ''' <summary>
        ''' Both columns default to DBNull, so a new row starts with both values null. The string
        ''' metadata is not enforced by DataTable: "ReadOnly" and "AllowDBNulls" do not change
        ''' DataColumn.ReadOnly or AllowDBNull, and only MaxLength 50 constrains values.
        ''' </summary>
        Public Sub InitClass()
            Me.columnStateID = New DataColumn("StateID", GetType(Long), "", MappingType.Element)
            Me.columnStateID.Caption = "State ID"
            Me.columnStateID.DefaultValue = Convert.DBNull
    Me.columnStateID.ExtendedProperties.Add("Deklarit.IsDescription","false")
    Me.columnStateID.ExtendedProperties.Add("Deklarit.IsVisibleOnForm","true")
    Me.columnStateID.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith","true")
    Me.columnStateID.ExtendedProperties.Add("Deklarit.WinGridFormat","")
    Me.columnStateID.ExtendedProperties.Add("Deklarit.WinInputMask","")
    Me.columnStateID.ExtendedProperties.Add("Deklarit.RelevantData","false")
    Me.columnStateID.ExtendedProperties.Add("AutoNumber","true")
    Me.columnStateID.ExtendedProperties.Add("IsKey","false")
    Me.columnStateID.ExtendedProperties.Add("ReadOnly","true")
    Me.columnStateID.ExtendedProperties.Add("DeklaritType","int")
    Me.columnStateID.ExtendedProperties.Add("Description","State ID")
    Me.columnStateID.ExtendedProperties.Add("Length","12")
    Me.columnStateID.ExtendedProperties.Add("Decimals","0")
    Me.columnStateID.ExtendedProperties.Add("IsDomainAttribute","true")
    Me.columnStateID.ExtendedProperties.Add("DomainType","AutoNumberType")
    Me.columnStateID.ExtendedProperties.Add("AllowDBNulls","false")
    Me.columnStateID.ExtendedProperties.Add("IsInReader","true")
    Me.columnStateID.ExtendedProperties.Add("Deklarit.Casing","default")
    Me.columnStateID.ExtendedProperties.Add("Deklarit.IsPassword","false")
    Me.columnStateID.ExtendedProperties.Add("Deklarit.InternalName","StateID")
    Me.Columns.Add(Me.columnStateID)
    Me.columnStateName = New DataColumn("StateName", GetType(String), "", MappingType.Element)
    Me.columnStateName.Caption = "State Name"
    Me.columnStateName.MaxLength = 50
    Me.columnStateName.DefaultValue = Convert.DBNull
    Me.columnStateName.ExtendedProperties.Add("Deklarit.IsDescription","false")
    Me.columnStateName.ExtendedProperties.Add("Deklarit.IsVisibleOnForm","true")
    Me.columnStateName.ExtendedProperties.Add("Deklarit.IsVisibleOnWorkWith","true")
    Me.columnStateName.ExtendedProperties.Add("Deklarit.WinGridFormat","")
    Me.columnStateName.ExtendedProperties.Add("Deklarit.WinInputMask","")
    Me.columnStateName.ExtendedProperties.Add("Deklarit.RelevantData","false")
    Me.columnStateName.ExtendedProperties.Add("IsKey","true")
    Me.columnStateName.ExtendedProperties.Add("ReadOnly","true")
    Me.columnStateName.ExtendedProperties.Add("DeklaritType","svchar")
    Me.columnStateName.ExtendedProperties.Add("Description","State Name")
    Me.columnStateName.ExtendedProperties.Add("Length","50")
    Me.columnStateName.ExtendedProperties.Add("Decimals","0")
    Me.columnStateName.ExtendedProperties.Add("AllowDBNulls","false")
    Me.columnStateName.ExtendedProperties.Add("IsInReader","true")
    Me.columnStateName.ExtendedProperties.Add("Deklarit.Casing","default")
    Me.columnStateName.ExtendedProperties.Add("Deklarit.IsPassword","false")
    Me.columnStateName.ExtendedProperties.Add("Deklarit.InternalName","StateName")
    Me.Columns.Add(Me.columnStateName)

    ' Table-level metadata. OrderAttributes names StateName, but this code applies no sort.
    ExtendedProperties.Add("ParentLvl","")
    ExtendedProperties.Add("LevelName","vwStates")
    ExtendedProperties.Add("Description","xStates")
    ExtendedProperties.Add("HasOrder","true")
    ExtendedProperties.Add("OrderAttributes","StateName")
    ExtendedProperties.Add("Deklarit.NumberOfRows","0")

        End Sub


        ''' <summary>
        ''' e.Row is cast to xStatesRow, which holds for rows built by this table.
        ''' </summary>
        Protected Overrides Sub OnRowChanged(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanged(e)
            RaiseEvent xStatesRowChanged(Me, New xStatesRowChangeEvent(CType(e.Row, xStatesRow), e.Action))

        End Sub


        Protected Overrides Sub OnRowChanging(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowChanging(e)
            RaiseEvent xStatesRowChanging(Me, New xStatesRowChangeEvent(CType(e.Row, xStatesRow), e.Action))

        End Sub


        Protected Overrides Sub OnRowDeleted(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleted(e)
            RaiseEvent xStatesRowDeleted(Me, New xStatesRowChangeEvent(CType(e.Row, xStatesRow), e.Action))

        End Sub


        Protected Overrides Sub OnRowDeleting(ByVal e As Global.System.Data.DataRowChangeEventArgs)
            MyBase.OnRowDeleting(e)
            RaiseEvent xStatesRowDeleting(Me, New xStatesRowChangeEvent(CType(e.Row, xStatesRow), e.Action))

        End Sub

    End Class

    ''' <summary>
    ''' Typed row. It caches its owning table once at construction so the properties can reach the
    ''' column fields.
    ''' </summary>
    Public Class xStatesRow
        Inherits DataRow

        Private tablexStates As xStatesDataTable
        Friend Sub New(ByVal rb As DataRowBuilder)
            MyBase.New(rb)
            Me.tablexStates = CType(Me.Table, xStatesDataTable)
        End Sub

        ''' <summary>
        ''' A DBNull value fails the cast to Long with InvalidCastException, which is rethrown as
        ''' StrongTypingException. Callers should test IsStateIDNull first.
        ''' </summary>
        Public Property StateID() As Long
            Get
                Try
                    Return CType(Me(Me.tablexStates.StateIDColumn), Long)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value StateID because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As Long)
                Me(Me.tablexStates.StateIDColumn) = value
            End Set
        End Property


        Public Sub SetStateIDNull()
            Me(Me.tablexStates.StateIDColumn) = Convert.DBNull
        End Sub


        Public Function IsStateIDNull() As Boolean
            Return Me.IsNull(Me.tablexStates.StateIDColumn)
        End Function

        Public Property StateName() As String
            Get
                Try
                    ' Same DBNull handling as StateID. Check IsStateNameNull before reading.
                    Return CType(Me(Me.tablexStates.StateNameColumn), String)
                Catch e As InvalidCastException
                    Throw New StrongTypingException("Cannot get value StateName because it is DBNull.", e)
                End Try
            End Get
            Set(ByVal value As String)
                Me(Me.tablexStates.StateNameColumn) = value
            End Set
        End Property


        Public Sub SetStateNameNull()
            Me(Me.tablexStates.StateNameColumn) = Convert.DBNull
        End Sub


        Public Function IsStateNameNull() As Boolean
            Return Me.IsNull(Me.tablexStates.StateNameColumn)
        End Function

    End Class


    ''' <summary>
    ''' Carries the affected row and the DataRowAction into the four typed events.
    ''' </summary>
    Public Class xStatesRowChangeEvent
        Inherits EventArgs

        Private eventRow As xStatesRow

        Private eventAction As DataRowAction
        Public Sub New(ByVal row As xStatesRow, ByVal action As DataRowAction)
            MyBase.New()
            Me.eventRow = row
            Me.eventAction = action
        End Sub


        Public ReadOnly Property Row() As xStatesRow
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
