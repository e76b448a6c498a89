' Stand-in for the outside data runtime (namespace Deklarit.Data): only the members the project
' calls. SQL Server is replaced by SQLite through Microsoft.Data.Sqlite; the T-SQL forms SQLite
' lacks are rewritten when a command is made (see SqlRewriter).
Imports System.Data.Common
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Namespace Deklarit.Data

    ''' <summary>Bits of a command's error mask: which database errors the caller handles itself.</summary>
    <Flags()> Public Enum ErrorMask
        ' A select that finds no row is not an error.
        AllowDuplicateKey = 1 : AllowNoRecordFound = 1 : AS400FILE1 = 1 : BadConnection = 1 : DataNotFound = 1
        DbNullEmptyString = 1 : EofAllowed = 1 : ErrSeverity = 1 : ExceptionEnabled = 1 : ExecuteExceptions = 1
        FetchNoGo = 1 : FetchNoRows = 1 : IgnoreDataException = 1 : IgnoreDBNull = 1 : IgnoreInvalidCursor = 1
        IgnoreMissingRow = 1 : IgnoreNoMoreRows = 1 : IgnoreNoRecordAffected = 1 : IgnoreNoRowsAffected = 1
        IgnoreRowAlreadyExists = 1 : Lock = 1 : LogError = 1 : Merge = 1 : NoCurrentRow = 1 : NoData = 1
        NoDataAccess = 1 : NoDataFound = 1 : NoError = 1 : NoRecordFound = 1 : NoRowsAffected = 1
        NoRowsFetched = 1 : NotFoundAllowed = 1 : NoWarning = 1 : OutOfRangeError = 1 : ReadHasNoRows = 1
        RecordNotFound = 1 : ReturnError = 1 : ReturnNull = 1 : SQL_NotFound_MASK = 1 : [Throw] = 1
        ThrowErrorOnNoDataFound = 1 : TrapNotFound = 1 : VbRowNotFound = 1 : ZeroRows = 1
        ' A foreign-key violation sets ForeignKeyError instead of throwing.
        AcceptForeignKeyError = 2 : CATCH_FOREIGN_KEY_ERROR = 2 : DA_FK_ERROR = 2 : Deadlock = 2
        DeleteDataException = 2 : DeleteForeign = 2 : FK_Error = 2 : FOREIGN_CONSTRAINT = 2 : ForeignKey = 2
        ForeignKeyConstraint = 2 : ForeignKeyError = 2 : ForeignKeyException = 2 : ForeignKeyNotFound = 2
        ForeignKeyViolation = 2 : Mask02 = 2 : MASK_CHECK_FOREIGN_KEY = 2 : NoAction = 2
        NotFound = 3
        ' An insert's identity is read back.
        AcceptDuplicateError = 4 : AutoIncrementing = 4 : Dup = 4 : Duplicated = 4 : DuplicateValues = 4
        IdentityInsertErr = 4 : InsertDuplicate = 4 : InvalidKey = 4 : MASK_PRIMARY_KEY = 4 : NODUPLICATES = 4
        NotFoundError = 4 : PrimaryKeyConstraint = 4 : ReadIdentity = 4 : SaveDataException = 4 : SelfSeed = 4
        Unique = 4 : UNIQUE_CONSTRAINT = 4 : UniqueCiException = 4
        ' A delete that matches no row is not an error.
        Deleting = 8 : FOREIGN_KEYS = 8 : NOCHILDREN = 8 : NotExisted = 8 : NotFoundErrorMask = 8
        ' A duplicate key sets DupKey instead of throwing.
        CATCH_DUP_KEY = 16 : DA_DUPKEY = 16 : DK_Error = 16 : DupKey = 16 : DupKeyError = 16 : Duplicate = 16
        DuplicateKey = 16 : DuplicateKeyError = 16 : DuplicateKeyErrorMask = 16 : DUPLICATES_KEYS = 16
        KeyError = 16 : Mask16 = 16
    End Enum

    Public Interface IDbmsHandler
        Function NewConnection(ByVal connectionString As String, ByVal providerName As String) As IDbConnection
    End Interface

    ''' <summary>Stands in for the SQL Server handler: connections open a SQLite database instead.</summary>
    Public Class SqlServer2005Handler
        Implements IDbmsHandler

        Public Function NewConnection(ByVal connectionString As String, ByVal providerName As String) As IDbConnection Implements IDbmsHandler.NewConnection
            ' SQL Server enforces foreign keys; SQLite does so only when asked.
            Dim builder As New SqliteConnectionStringBuilder(connectionString)
            builder.ForeignKeys = True
            Return New SqliteConnection(builder.ToString())
        End Function
    End Class

    ''' <summary>What a project's transaction object offers its caller.</summary>
    Public Interface IDeklaritTransaction
        Inherits IDisposable
        Sub Commit()
        Sub Rollback()
    End Interface

    Public MustInherit Class BusinessFrameworkContextBase
        Public MustOverride ReadOnly Property DeklaritConfiguration() As Deklarit.Configuration.IDeklaritConfiguration
        Public MustOverride ReadOnly Property EnterpriseLibraryConfigurationSource() As Object
        Public MustOverride ReadOnly Property DataAdapterFactory() As Object
        Public MustOverride Function GetDeklaritTransaction() As IDeklaritTransaction
        Public MustOverride Function GetDeklaritTransaction(ByVal isolationLevel As IsolationLevel) As IDeklaritTransaction
    End Class

    ''' <summary>Typed getters that read a column of the reader's current row.</summary>
    Public Class DbReader
        Private Function Read(Of T)(ByVal reader As IDataReader, ByVal i As Integer, ByRef isNull As Boolean, ByVal getter As Func(Of Integer, T)) As T
            ' A NULL, or a reader with no current row, gives the type's empty value.
            Try
                isNull = reader.IsDBNull(i)
                If Not isNull Then Return getter(i)
            Catch ex As InvalidOperationException
                isNull = True
            End Try
            Return Nothing
        End Function

        Public Function GetString(ByVal reader As IDataReader, ByVal i As Integer) As String
            Return GetString(reader, i, False)
        End Function
        Public Function GetString(ByVal reader As IDataReader, ByVal i As Integer, ByRef isNull As Boolean) As String
            Dim value As String = Read(reader, i, isNull, AddressOf reader.GetString)
            Return If(value, "")
        End Function
        Public Function GetInt64(ByVal reader As IDataReader, ByVal i As Integer, Optional ByRef isNull As Boolean = False) As Long
            Return Read(reader, i, isNull, AddressOf reader.GetInt64)
        End Function
        Public Function GetInt32(ByVal reader As IDataReader, ByVal i As Integer, Optional ByRef isNull As Boolean = False) As Integer
            Return Read(reader, i, isNull, AddressOf reader.GetInt32)
        End Function
        Public Function GetInt16(ByVal reader As IDataReader, ByVal i As Integer, Optional ByRef isNull As Boolean = False) As Short
            Return Read(reader, i, isNull, AddressOf reader.GetInt16)
        End Function
        Public Function GetBoolean(ByVal reader As IDataReader, ByVal i As Integer, Optional ByRef isNull As Boolean = False) As Boolean
            Return Read(reader, i, isNull, AddressOf reader.GetBoolean)
        End Function
        Public Function GetDecimal(ByVal reader As IDataReader, ByVal i As Integer, Optional ByRef isNull As Boolean = False) As Decimal
            Return Read(reader, i, isNull, AddressOf reader.GetDecimal)
        End Function
        Public Function GetDateTime(ByVal reader As IDataReader, ByVal i As Integer, Optional ByRef isNull As Boolean = False) As Date
            Return Read(reader, i, isNull, AddressOf reader.GetDateTime)
        End Function
        Public Function GetBinary(ByVal reader As IDataReader, ByVal i As Integer, Optional ByRef isNull As Boolean = False) As Byte()
            Return Read(reader, i, isNull, Function(n) CType(reader.GetValue(n), Byte()))
        End Function
    End Class

    ''' <summary>
    ''' Hands out connections for one unit of work: its own, or the connection of a transaction the
    ''' caller already runs. Dispose closes what it opened; the store can be used again afterwards.
    ''' </summary>
    Public Class DataStore
        Implements IDisposable

        Private ReadOnly m_Handler As IDbmsHandler
        Private ReadOnly m_ProviderName As String
        Private ReadOnly m_ConnectionString As String
        Private ReadOnly m_Opened As New List(Of ReadWriteConnection)
        Private ReadOnly m_Db As New DbReader
        Private ReadOnly m_TransactionSlotName As String

        Public Sub New(ByVal handler As IDbmsHandler, ByVal providerName As String, ByVal connectionString As String, ByVal transactionSlotName As String)
            m_Handler = handler
            m_ProviderName = providerName
            m_ConnectionString = connectionString
            m_TransactionSlotName = transactionSlotName
        End Sub

        Public ReadOnly Property Db() As DbReader
            Get
                Return m_Db
            End Get
        End Property

        Public Function GetReadWriteConnection(ByVal transaction As IDbTransaction) As ReadWriteConnection
            ' Given none, the call joins the transaction held in the thread's slot.
            If transaction Is Nothing AndAlso m_TransactionSlotName IsNot Nothing Then
                transaction = CType(Threading.Thread.GetData(Threading.Thread.GetNamedDataSlot(m_TransactionSlotName)), IDbTransaction)
            End If
            ' A transaction that has ended has no connection and is no transaction.
            If transaction IsNot Nothing AndAlso transaction.Connection IsNot Nothing Then
                ' Only a SqliteTransaction on a SqliteConnection can be joined here; a transaction
                ' from any other provider, such as a SqlTransaction, fails these casts with
                ' InvalidCastException.
                Return New ReadWriteConnection(CType(transaction.Connection, SqliteConnection), CType(transaction, SqliteTransaction))
            End If
            ' One connection serves every call until Dispose, unless a reader closed it.
            For Each conn As ReadWriteConnection In m_Opened
                If conn.IsOpen Then Return conn
            Next
            Dim connection As SqliteConnection = CType(m_Handler.NewConnection(m_ConnectionString, m_ProviderName), SqliteConnection)
            connection.Open()
            Dim rwConn As New ReadWriteConnection(connection, Nothing)
            m_Opened.Add(rwConn)
            Return rwConn
        End Function

        Public Function GetDbParameter(ByVal name As String, ByVal type As DbType) As DbParameter
            Dim parameter As New SqliteParameter()
            parameter.ParameterName = name
            parameter.DbType = type
            parameter.Value = DBNull.Value
            Return parameter
        End Function

        Public Function GetDbParameter(ByVal name As String, ByVal type As DbType, ByVal size As Integer) As DbParameter
            Dim parameter As DbParameter = GetDbParameter(name, type)
            parameter.Size = size
            Return parameter
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            For Each conn As ReadWriteConnection In m_Opened
                conn.Close()
            Next
            m_Opened.Clear()
        End Sub
    End Class

    ''' <summary>
    ''' A connection and the transaction its commands run in. Joined to a caller's transaction,
    ''' it leaves commit, rollback and close to that transaction's owner.
    ''' </summary>
    Public Class ReadWriteConnection
        Private ReadOnly m_Connection As SqliteConnection
        Private ReadOnly m_Joined As Boolean
        Private m_Transaction As SqliteTransaction

        Friend Sub New(ByVal connection As SqliteConnection, ByVal joined As SqliteTransaction)
            m_Connection = connection
            m_Transaction = joined
            m_Joined = joined IsNot Nothing
        End Sub

        Friend ReadOnly Property IsOpen() As Boolean
            Get
                Return m_Connection.State = ConnectionState.Open
            End Get
        End Property

        Friend ReadOnly Property Transaction() As SqliteTransaction
            Get
                Return m_Transaction
            End Get
        End Property

        Public Function GetCommand(ByVal sql As String, ByVal flag As Boolean) As ReadWriteCommand
            Dim command As SqliteCommand = m_Connection.CreateCommand()
            command.CommandText = SqlRewriter.Rewrite(sql)
            Return New ReadWriteCommand(Me, command, SqlRewriter.AsksUpdLock(sql))
        End Function

        Public Sub BeginTransaction()
            If Not m_Joined Then m_Transaction = m_Connection.BeginTransaction()
        End Sub

        Public Sub Commit()
            If Not m_Joined AndAlso m_Transaction IsNot Nothing Then
                m_Transaction.Commit()
                m_Transaction = Nothing
            End If
        End Sub

        Public Sub Rollback()
            If Not m_Joined AndAlso m_Transaction IsNot Nothing Then
                Try
                    m_Transaction.Rollback()
                Catch ex As InvalidOperationException
                    ' Already ended with its connection.
                End Try
                m_Transaction = Nothing
            End If
        End Sub

        Public Sub Close()
            If m_Joined Then Return
            Rollback()
            If m_Connection.State <> ConnectionState.Closed Then m_Connection.Close()
        End Sub
    End Class

    Public Class Command
        Protected ReadOnly m_Command As SqliteCommand

        Protected Sub New(ByVal command As SqliteCommand)
            m_Command = command
        End Sub

        Public ReadOnly Property IDbCommand() As IDbCommand
            Get
                Return m_Command
            End Get
        End Property

        Public Property ErrorMask() As ErrorMask

        Public Sub SetParameter(ByVal index As Integer, ByVal value As Object)
            m_Command.Parameters(index).Value = If(value, DBNull.Value)
        End Sub
    End Class

    ''' <summary>
    ''' A command on a ReadWriteConnection. Constraint and lock errors the error mask asks for are
    ''' reported through ForeignKeyError, DupKey and Locked instead of being thrown.
    ''' </summary>
    Public Class ReadWriteCommand
        Inherits Command

        Private ReadOnly m_Owner As ReadWriteConnection
        Private ReadOnly m_UpdLock As Boolean

        Friend Sub New(ByVal owner As ReadWriteConnection, ByVal command As SqliteCommand, ByVal updLock As Boolean)
            MyBase.New(command)
            m_Owner = owner
            m_UpdLock = updLock
        End Sub

        Public Property HasMoreRows() As Boolean
        Public ReadOnly Property Locked() As Boolean
        Public ReadOnly Property ForeignKeyError() As Boolean
        Public ReadOnly Property DupKey() As Boolean

        Public Sub SetParameterDateTimeObject(ByVal index As Integer, ByVal value As Object)
            SetParameter(index, EmptyDateAsNull(value))
            m_Command.Parameters(index).DbType = DbType.DateTime
        End Sub

        Public Sub SetParameterDateObject(ByVal index As Integer, ByVal value As Object)
            SetParameter(index, EmptyDateAsNull(value))
            m_Command.Parameters(index).DbType = DbType.Date
        End Sub

        ''' <summary>The empty date a getter gives for NULL goes back as NULL.</summary>
        Private Shared Function EmptyDateAsNull(ByVal value As Object) As Object
            If TypeOf value Is Date AndAlso CDate(value) = Date.MinValue Then Return DBNull.Value
            Return value
        End Function

        Private Sub Prepare()
            _Locked = False
            _ForeignKeyError = False
            _DupKey = False
            m_Command.Transaction = m_Owner.Transaction
        End Sub

        ''' <summary>
        ''' True when the error was one the mask hands to the caller; a lock only on a fetch whose SQL
        ''' asked for UPDLOCK, as the adapters check Locked only after those.
        ''' </summary>
        Private Function Handled(ByVal ex As SqliteException, ByVal fetch As Boolean) As Boolean
            Select Case ex.SqliteExtendedErrorCode
                Case 787 ' SQLITE_CONSTRAINT_FOREIGNKEY
                    _ForeignKeyError = (ErrorMask And ErrorMask.ForeignKeyError) <> 0
                Case 1555, 2067 ' SQLITE_CONSTRAINT_PRIMARYKEY, SQLITE_CONSTRAINT_UNIQUE
                    _DupKey = (ErrorMask And ErrorMask.DupKey) <> 0
            End Select
            ' SQLite locks the whole database rather than rows. BUSY or LOCKED can therefore come
            ' from any other writer on the database, where SQL Server's UPDLOCK would conflict
            ' only over the same row.
            _Locked = fetch AndAlso m_UpdLock AndAlso (ex.SqliteErrorCode = 5 OrElse ex.SqliteErrorCode = 6) ' BUSY, LOCKED
            Return _ForeignKeyError OrElse _DupKey OrElse _Locked
        End Function

        ''' <summary>Runs the command and leaves the reader on its first row.</summary>
        Public Function FetchData() As IDataReader
            Prepare()
            Dim reader As IDataReader
            Try
                ' FetchData hands back the plain SQLite reader, not a DeclaredTypeReader. Its
                ' GetValue gives SQLite storage types, such as Int64 for an INT column, where SQL
                ' Server's provider gives the declared type. Only the typed getters convert.
                reader = m_Command.ExecuteReader()
            Catch ex As SqliteException When Handled(ex, True)
                HasMoreRows = False
                Return New DataTable().CreateDataReader()
            End Try
            HasMoreRows = reader.Read()
            Return reader
        End Function

        Public Function ExecuteStmt() As Integer
            Prepare()
            Try
                Return m_Command.ExecuteNonQuery()
            Catch ex As SqliteException When Handled(ex, False)
                Return 0
            End Try
        End Function

        Public Function ExecuteReader(ByVal behavior As CommandBehavior) As IDataReader
            Prepare()
            Return New DeclaredTypeReader(m_Command.ExecuteReader(behavior))
        End Function
    End Class

    ''' <summary>
    ''' The reader ExecuteReader hands out: each value as the type its column was declared with, as
    ''' SQL Server's provider gives it, where SQLite would give its storage type (Int64, String, Double).
    ''' </summary>
    Friend Class DeclaredTypeReader
        Inherits DbDataReader

        Private ReadOnly m_Reader As SqliteDataReader

        Friend Sub New(ByVal reader As SqliteDataReader)
            m_Reader = reader
        End Sub

        Public Overrides Function GetFieldType(ByVal ordinal As Integer) As Type
            Select Case m_Reader.GetDataTypeName(ordinal).Split("("c)(0).Trim().ToUpperInvariant()
                Case "BIT" : Return GetType(Boolean)
                Case "INT" : Return GetType(Integer)
                Case "SMALLINT" : Return GetType(Short)
                Case "BIGINT" : Return GetType(Long)
                Case "DECIMAL", "MONEY" : Return GetType(Decimal)
                Case "DATETIME", "DATE" : Return GetType(Date)
                Case "CHAR", "VARCHAR", "NCHAR", "NVARCHAR", "TEXT" : Return GetType(String)
                Case "IMAGE", "BINARY", "VARBINARY" : Return GetType(Byte())
            End Select
            Return m_Reader.GetFieldType(ordinal)
        End Function

        Public Overrides Function GetValue(ByVal ordinal As Integer) As Object
            If m_Reader.IsDBNull(ordinal) Then Return DBNull.Value
            Select Case Type.GetTypeCode(GetFieldType(ordinal))
                Case TypeCode.Boolean : Return m_Reader.GetBoolean(ordinal)
                Case TypeCode.Int32 : Return m_Reader.GetInt32(ordinal)
                Case TypeCode.Int16 : Return m_Reader.GetInt16(ordinal)
                Case TypeCode.Int64 : Return m_Reader.GetInt64(ordinal)
                Case TypeCode.Decimal : Return m_Reader.GetDecimal(ordinal)
                Case TypeCode.DateTime : Return m_Reader.GetDateTime(ordinal)
                Case TypeCode.String : Return m_Reader.GetString(ordinal)
            End Select
            Return m_Reader.GetValue(ordinal)
        End Function

        Public Overrides Function GetValues(ByVal values() As Object) As Integer
            Dim count As Integer = Math.Min(values.Length, FieldCount)
            For i As Integer = 0 To count - 1
                values(i) = GetValue(i)
            Next
            Return count
        End Function

        Default Public Overrides ReadOnly Property Item(ByVal ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides Function GetSchemaTable() As DataTable
            Dim schema As DataTable = m_Reader.GetSchemaTable()
            For Each column As DataRow In schema.Rows
                column("DataType") = GetFieldType(CInt(column("ColumnOrdinal")))
            Next
            Return schema
        End Function

        Public Overrides Sub Close()
            m_Reader.Close()
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then m_Reader.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        Public Overrides ReadOnly Property Depth() As Integer
            Get
                Return m_Reader.Depth
            End Get
        End Property
        Public Overrides ReadOnly Property FieldCount() As Integer
            Get
                Return m_Reader.FieldCount
            End Get
        End Property
        Public Overrides ReadOnly Property HasRows() As Boolean
            Get
                Return m_Reader.HasRows
            End Get
        End Property
        Public Overrides ReadOnly Property IsClosed() As Boolean
            Get
                Return m_Reader.IsClosed
            End Get
        End Property
        Public Overrides ReadOnly Property RecordsAffected() As Integer
            Get
                Return m_Reader.RecordsAffected
            End Get
        End Property

        Public Overrides Function Read() As Boolean
            Return m_Reader.Read()
        End Function
        Public Overrides Function NextResult() As Boolean
            Return m_Reader.NextResult()
        End Function
        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function
        Public Overrides Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return m_Reader.IsDBNull(ordinal)
        End Function
        Public Overrides Function GetName(ByVal ordinal As Integer) As String
            Return m_Reader.GetName(ordinal)
        End Function
        Public Overrides Function GetOrdinal(ByVal name As String) As Integer
            Return m_Reader.GetOrdinal(name)
        End Function
        Public Overrides Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return m_Reader.GetDataTypeName(ordinal)
        End Function
        Public Overrides Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return m_Reader.GetBoolean(ordinal)
        End Function
        Public Overrides Function GetByte(ByVal ordinal As Integer) As Byte
            Return m_Reader.GetByte(ordinal)
        End Function
        Public Overrides Function GetBytes(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Byte, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return m_Reader.GetBytes(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetChar(ByVal ordinal As Integer) As Char
            Return m_Reader.GetChar(ordinal)
        End Function
        Public Overrides Function GetChars(ByVal ordinal As Integer, ByVal dataOffset As Long, ByVal buffer() As Char, ByVal bufferOffset As Integer, ByVal length As Integer) As Long
            Return m_Reader.GetChars(ordinal, dataOffset, buffer, bufferOffset, length)
        End Function
        Public Overrides Function GetDateTime(ByVal ordinal As Integer) As Date
            Return m_Reader.GetDateTime(ordinal)
        End Function
        Public Overrides Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return m_Reader.GetDecimal(ordinal)
        End Function
        Public Overrides Function GetDouble(ByVal ordinal As Integer) As Double
            Return m_Reader.GetDouble(ordinal)
        End Function
        Public Overrides Function GetFloat(ByVal ordinal As Integer) As Single
            Return m_Reader.GetFloat(ordinal)
        End Function
        Public Overrides Function GetGuid(ByVal ordinal As Integer) As Guid
            Return m_Reader.GetGuid(ordinal)
        End Function
        Public Overrides Function GetInt16(ByVal ordinal As Integer) As Short
            Return m_Reader.GetInt16(ordinal)
        End Function
        Public Overrides Function GetInt32(ByVal ordinal As Integer) As Integer
            Return m_Reader.GetInt32(ordinal)
        End Function
        Public Overrides Function GetInt64(ByVal ordinal As Integer) As Long
            Return m_Reader.GetInt64(ordinal)
        End Function
        Public Overrides Function GetString(ByVal ordinal As Integer) As String
            Return m_Reader.GetString(ordinal)
        End Function
    End Class

    Public Class Helpers
        Public Shared Function IsRowChanged(ByVal row As DataRow) As Boolean
            Return row.RowState = DataRowState.Added OrElse row.RowState = DataRowState.Modified OrElse row.RowState = DataRowState.Deleted
        End Function
    End Class

    Public Class QueryHelper
        ''' <summary>A filter ready to stand before further conditions: "(filter) AND ", or "".</summary>
        Public Shared Function AddFilterString(ByVal filter As String) As String
            If String.IsNullOrWhiteSpace(filter) Then Return ""
            Return "(" & filter & ") AND "
        End Function

        ''' <summary>A filter as the whole WHERE clause: " WHERE (filter)", or "".</summary>
        Public Shared Function GetFilterString(ByVal filter As String) As String
            If String.IsNullOrWhiteSpace(filter) Then Return ""
            Return " WHERE (" & filter & ")"
        End Function
    End Class

    Public Class ConstantsDB
        Public Const AnsiString As DbType = DbType.AnsiString
    End Class

    ''' <summary>Rewrites the T-SQL forms SQLite lacks; everything else passes unchanged.</summary>
    Friend Module SqlRewriter
        Private ReadOnly s_Hints As New Regex("\s*WITH\s*\(\s*(NOLOCK|UPDLOCK)\s*\)", RegexOptions.IgnoreCase)
        Private ReadOnly s_Identity As New Regex("\w+\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)\s+PRIMARY\s+KEY", RegexOptions.IgnoreCase)
        Private ReadOnly s_Concat As New Regex("(?<=('|@\w+)\s*)\+|\+(?=\s*['@])")
        Private ReadOnly s_Top As New Regex("\bSELECT\s+TOP\s+(\d+)\s", RegexOptions.IgnoreCase)
        ' SQL Server's default collation compares text without regard to letter case.
        Private ReadOnly s_TextType As New Regex("(?<=\s)N?(VAR)?CHAR\s*\(\s*\d+\s*\)|(?<=\s)N?TEXT\b", RegexOptions.IgnoreCase)

        Public Function AsksUpdLock(ByVal sql As String) As Boolean
            Return Regex.IsMatch(sql, "WITH\s*\(\s*UPDLOCK\s*\)", RegexOptions.IgnoreCase)
        End Function

        Public Function Rewrite(ByVal sql As String) As String
            ' Dropping the hints changes behaviour. A read never sees another connection's
            ' uncommitted changes, which NOLOCK allows in SQL Server. No update lock is taken,
            ' where SQL Server's UPDLOCK holds the row until the transaction ends.
            sql = s_Hints.Replace(sql, "")
            ' SQL Server's SCOPE_IDENTITY returns a numeric (decimal) value, while SQLite's
            ' last_insert_rowid returns an integer.
            sql = Regex.Replace(sql, "SCOPE_IDENTITY\s*\(\s*\)", "last_insert_rowid()", RegexOptions.IgnoreCase)
            ' The seed and increment are discarded, and the column's type word is replaced by
            ' INTEGER. For example, BIGINT IDENTITY(100,5) PRIMARY KEY yields keys starting at 1
            ' and stepping by 1, unlike SQL Server, which would start at 100 and step by 5.
            sql = s_Identity.Replace(sql, "INTEGER PRIMARY KEY AUTOINCREMENT")
            ' NOCASE is added only to text columns inside CREATE TABLE, and it folds only ASCII
            ' letters. Non-ASCII letters such as É and é still compare as different, unlike SQL
            ' Server's case-insensitive collations.
            If Regex.IsMatch(sql, "\bCREATE\s+TABLE\b", RegexOptions.IgnoreCase) Then sql = s_TextType.Replace(sql, "$0 COLLATE NOCASE")
            ' A plus sign is rewritten whenever it touches a quote or an @parameter, whatever the
            ' operand types. Thus @Count + 1 becomes @Count || 1, a string concatenation, where
            ' SQL Server would add numbers. Column + column is left as +, which SQLite always
            ' treats as numeric addition.
            sql = s_Concat.Replace(sql, "||")
            ' Only TOP followed by literal digits is rewritten, so SQL Server forms such as TOP
            ' (10) or TOP @n reach SQLite unchanged. Each match moves its count to a LIMIT at the
            ' end of that SELECT. For example, SELECT TOP 10 a FROM t ORDER BY a becomes SELECT a
            ' FROM t ORDER BY a LIMIT 10.
            Dim top As Match = s_Top.Match(sql)
            While top.Success
                Dim limitAt As Integer = EndOfSelect(sql, top.Index + top.Length)
                sql = sql.Substring(0, limitAt) & " LIMIT " & top.Groups(1).Value & sql.Substring(limitAt)
                sql = sql.Substring(0, top.Index) & "SELECT " & sql.Substring(top.Index + top.Length)
                top = s_Top.Match(sql)
            End While
            Return sql
        End Function

        ''' <summary>Where a SELECT ends: the parenthesis that closes around it, a ';' or the end.</summary>
        Private Function EndOfSelect(ByVal sql As String, ByVal start As Integer) As Integer
            Dim depth As Integer = 0
            Dim i As Integer = start
            While i < sql.Length
                Select Case sql(i)
                    Case "'"c
                        i = sql.IndexOf("'"c, i + 1)
                        If i < 0 Then Return sql.Length
                    Case "("c
                        depth += 1
                    Case ")"c
                        If depth = 0 Then Return i
                        depth -= 1
                    Case ";"c
                        If depth = 0 Then Return i
                End Select
                i += 1
            End While
            Return sql.Length
        End Function
    End Module

End Namespace
