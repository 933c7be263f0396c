' Stand-in for System.Data.OleDb (Microsoft Access through Jet): only the members BravoLor uses. Every statement is
' handed on to an SQLite file through Mono.Data.Sqlite; values come back as the .NET types Access would give.
Imports System.Data.Common
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Enum OleDbType
        SmallInt = 2
        [Integer] = 3
        [Double] = 5
        Currency = 6
        [Date] = 7
        [Boolean] = 11
        UnsignedTinyInt = 17
        Guid = 72
        WChar = 130
        DBTimeStamp = 135
        VarChar = 200
        LongVarChar = 201
    End Enum

    Public NotInheritable Class OleDbSchemaGuid
        Public Shared ReadOnly Columns As New Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d")
    End Class

    ''' <summary>An Access connection string ("Provider=...;Data Source=path"): opens the SQLite file at that path.</summary>
    Public Class OleDbConnection
        Implements IDisposable
        Friend Db As SqliteConnection
        Public Property ConnectionString As String

        Public Sub New(connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Db Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        Public Sub Open()
            If Db IsNot Nothing Then Throw New InvalidOperationException("The connection is already open.")
            Dim b As New DbConnectionStringBuilder With {.ConnectionString = ConnectionString}
            ' Only the Data Source key is read; Provider and any other keys are ignored, where
            ' OleDb would load the provider named in the string.
            Dim c As New SqliteConnection("Data Source=" & CStr(b("Data Source")).Replace("\"c, "/"c))
            c.Open()
            Db = c
        End Sub

        Public Sub Close()
            If Db IsNot Nothing Then Db.Dispose()
            Db = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ''' <summary>Only OleDbSchemaGuid.Columns; restrictions are {catalog, schema, table, column}.</summary>
        Public Function GetOleDbSchemaTable(schema As Guid, restrictions As Object()) As DataTable
            ' Only the Columns schema is served, and its table holds six columns, while Jet's
            ' Columns schema also carries nullability, default, length and precision columns. The
            ' catalog and schema restrictions are ignored.
            If schema <> OleDbSchemaGuid.Columns Then Throw New NotSupportedException("Only the Columns schema is available.")
            Dim r = If(restrictions, New Object() {})
            Dim tbl = If(r.Length > 2, r(2), Nothing), col = If(r.Length > 3, r(3), Nothing)
            Dim cmd As New OleDbCommand("SELECT m.name, p.name, p.cid + 1, p.type FROM sqlite_master m JOIN pragma_table_info(m.name) p " &
                "WHERE m.type = 'table' AND m.name NOT LIKE 'sqlite!_%' ESCAPE '!' AND (? IS NULL OR m.name = ? COLLATE NOCASE) " &
                "AND (? IS NULL OR p.name = ? COLLATE NOCASE) ORDER BY m.name, p.cid", Me)
            For Each v In {tbl, tbl, col, col}
                cmd.Parameters.Add("", OleDbType.VarChar).Value = v
            Next
            Dim t As New DataTable("Columns")
            For Each n In {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "COLUMN_NAME"}
                t.Columns.Add(n)
            Next
            t.Columns.Add("ORDINAL_POSITION", GetType(Long))
            t.Columns.Add("DATA_TYPE", GetType(Integer))
            Dim rd = cmd.ExecuteReader()
            While rd.Read()
                t.Rows.Add(Nothing, Nothing, rd(0), rd(1), rd(2), CInt(OleDbDataReader.OleDbTypeOf(If(OleDbDataReader.DeclaredType(CStr(rd(3))), GetType(String)))))
            End While
            Return t
        End Function
    End Class

    ''' <summary>Positional "?" parameters, bound in the order they were added; the names are ignored.</summary>
    Public Class OleDbCommand
        Implements IDisposable
        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(cmdText As String, connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        Private Function Prepare() As SqliteCommand
            If Connection Is Nothing OrElse Connection.Db Is Nothing Then Throw New InvalidOperationException("The command needs an open connection.")
            ' Only @@IDENTITY is rewritten. Any other Jet-only syntax reaches SQLite unchanged,
            ' where Jet would have run it.
            Dim c = Connection.Db.CreateCommand()
            ' Access SQL that SQLite does not take as it is.
            c.CommandText = Regex.Replace(CommandText, "@@IDENTITY", "last_insert_rowid()", RegexOptions.IgnoreCase)
            For Each p In Parameters
                c.Parameters.Add(New SqliteParameter With {.Value = p.StoredValue()})
            Next
            Return c
        End Function

        ''' <summary>Runs the whole text, so a script of statements separated by ';' runs in one call.</summary>
        Public Function ExecuteNonQuery() As Integer
            Using c = Prepare()
                Return c.ExecuteNonQuery()
            End Using
        End Function

        ''' <summary>The rows are read at once, so other commands may run on the connection while this reader is open.</summary>
        Public Function ExecuteReader() As OleDbDataReader
            Using c = Prepare(), r = c.ExecuteReader()
                Return New OleDbDataReader(r)
            End Using
        End Function

        Public Function ExecuteScalar() As Object
            Dim r = ExecuteReader()
            Return If(r.Read(), r.GetValue(0), Nothing)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property OleDbType As OleDbType
        Public Property Size As Integer
        Public Property Value As Object

        ''' <summary>The value converted to the parameter's type, then as stored: Guid as "D" text, DateTime as text, Boolean as 1/0.</summary>
        Friend Function StoredValue() As Object
            Dim v = Value
            If v Is Nothing OrElse IsDBNull(v) Then Return DBNull.Value
            Select Case OleDbType
                Case OleDbType.Integer : v = CInt(v)
                Case OleDbType.SmallInt : v = CShort(v)
                Case OleDbType.UnsignedTinyInt : v = CByte(v)
                Case OleDbType.Double : v = CDbl(v)
                Case OleDbType.Currency : v = CDec(v)
                Case OleDbType.Boolean : v = CBool(v)
                Case OleDbType.Guid : If Not TypeOf v Is Guid Then v = New Guid(CStr(v))
                Case OleDbType.Date, OleDbType.DBTimeStamp : v = CDate(v)
                Case Else : v = CStr(v)
            End Select
            If TypeOf v Is Guid Then Return DirectCast(v, Guid).ToString("D")
            If TypeOf v Is Date Then Return CDate(v).ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
            If TypeOf v Is Boolean Then Return If(CBool(v), 1, 0)
            Return v
        End Function
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)

        Public Overloads Function Add(parameterName As String, oleDbType As OleDbType, Optional size As Integer = 0) As OleDbParameter
            Dim p As New OleDbParameter With {.ParameterName = parameterName, .OleDbType = oleDbType, .Size = size}
            MyBase.Add(p)
            Return p
        End Function
    End Class

    ''' <summary>Holds the whole result. Column types follow the declared type (INTEGER/LONG Int32, SHORT Int16, BYTE Byte,
    ''' YESNO Boolean, DOUBLE Double, CURRENCY Decimal, DATETIME DateTime, GUID Guid, TEXT/VARCHAR/LONGTEXT String);
    ''' other columns take the type of their values (integers Int32, reals Double, mixed String).</summary>
    Public Class OleDbDataReader
        Inherits DbDataReader
        Private ReadOnly names As New List(Of String), types As New List(Of Type), rows As New List(Of Object())
        Private pos As Integer = -1, closed As Boolean

        Friend Sub New(r As SqliteDataReader)
            For i = 0 To r.FieldCount - 1
                names.Add(r.GetName(i))
                types.Add(DeclaredType(r.GetDataTypeName(i)))
            Next
            While r.Read()
                Dim v(r.FieldCount - 1) As Object
                r.GetValues(v)
                rows.Add(v)
            End While
            For i = 0 To types.Count - 1
                If types(i) Is Nothing Then types(i) = TypeOfValues(i)
                For Each v In rows
                    If Not Convert.IsDBNull(v(i)) AndAlso v(i).GetType() IsNot types(i) Then
                        v(i) = If(types(i) Is GetType(Guid), New Guid(v(i).ToString()), Convert.ChangeType(v(i), types(i)))
                    End If
                Next
            Next
        End Sub

        Friend Shared Function DeclaredType(decl As String) As Type
            Select Case decl.Split("("c)(0).Trim().ToUpperInvariant()
                Case "INTEGER", "LONG" : Return GetType(Integer)
                Case "SHORT" : Return GetType(Short)
                Case "BYTE" : Return GetType(Byte)
                Case "YESNO" : Return GetType(Boolean)
                Case "DOUBLE" : Return GetType(Double)
                Case "CURRENCY" : Return GetType(Decimal)
                Case "DATETIME" : Return GetType(Date)
                Case "GUID" : Return GetType(Guid)
                Case "TEXT", "VARCHAR", "LONGTEXT" : Return GetType(String)
                Case Else : Return Nothing
            End Select
        End Function

        Private Shared ReadOnly codes As New Dictionary(Of Type, OleDbType) From {{GetType(Integer), OleDbType.Integer}, {GetType(Short), OleDbType.SmallInt},
            {GetType(Byte), OleDbType.UnsignedTinyInt}, {GetType(Boolean), OleDbType.Boolean}, {GetType(Double), OleDbType.Double},
            {GetType(Decimal), OleDbType.Currency}, {GetType(Date), OleDbType.Date}, {GetType(Guid), OleDbType.Guid}, {GetType(String), OleDbType.WChar}}

        ''' <summary>The OleDbType code of a column type, for the schema table.</summary>
        Friend Shared Function OleDbTypeOf(t As Type) As OleDbType
            Return codes(t)
        End Function

        Private Function TypeOfValues(i As Integer) As Type
            Dim seen = rows.Where(Function(v) Not Convert.IsDBNull(v(i))).Select(Function(v) v(i).GetType()).Distinct().ToList()
            If seen.Count = 0 Then Return GetType(String)
            If seen.All(Function(t) t Is GetType(Long)) Then Return GetType(Integer)
            If seen.All(Function(t) t Is GetType(Long) OrElse t Is GetType(Double)) Then Return GetType(Double)
            Return If(seen.Count = 1, seen(0), GetType(String))
        End Function

        Public Overrides Function Read() As Boolean
            pos += 1
            Return pos < rows.Count
        End Function

        Public Overrides ReadOnly Property HasRows As Boolean
            Get
                Return rows.Count > 0
            End Get
        End Property

        Public Overrides ReadOnly Property FieldCount As Integer
            Get
                Return names.Count
            End Get
        End Property

        Public Overrides Function GetValue(ordinal As Integer) As Object
            ' Before the first Read or after the last row, this fails with the List's
            ' ArgumentOutOfRangeException, where the OleDb reader throws
            ' InvalidOperationException.
            Return rows(pos)(ordinal)
        End Function

        Default Public Overrides ReadOnly Property Item(ordinal As Integer) As Object
            Get
                Return GetValue(ordinal)
            End Get
        End Property

        Default Public Overrides ReadOnly Property Item(name As String) As Object
            Get
                Return GetValue(GetOrdinal(name))
            End Get
        End Property

        Public Overrides Function GetName(ordinal As Integer) As String
            Return names(ordinal)
        End Function

        Public Overrides Function GetOrdinal(name As String) As Integer
            Dim i = names.FindIndex(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase))
            If i < 0 Then Throw New IndexOutOfRangeException(name)
            Return i
        End Function

        Public Overrides Function GetFieldType(ordinal As Integer) As Type
            Return types(ordinal)
        End Function

        Public Overrides Function GetDataTypeName(ordinal As Integer) As String
            ' Gives the .NET type name, such as Int32 or String, where the OLE DB provider gives
            ' provider type names such as DBTYPE_I4.
            Return types(ordinal).Name
        End Function

        ''' <summary>What DataTable.Load reads to make its columns.</summary>
        Public Overrides Function GetSchemaTable() As DataTable
            ' Only five schema columns are given here, with ColumnSize always -1 and every column
            ' nullable. The provider's schema table carries many more columns, such as IsKey,
            ' IsUnique and NumericPrecision, with real sizes.
            Dim t As New DataTable("SchemaTable")
            t.Columns.Add("ColumnName")
            t.Columns.Add("ColumnOrdinal", GetType(Integer))
            t.Columns.Add("ColumnSize", GetType(Integer))
            t.Columns.Add("DataType", GetType(Type))
            t.Columns.Add("AllowDBNull", GetType(Boolean))
            For i = 0 To names.Count - 1
                t.Rows.Add(names(i), i, -1, types(i), True)
            Next
            Return t
        End Function

        Public Overrides Function GetValues(values() As Object) As Integer
            Dim n = Math.Min(values.Length, names.Count)
            Array.Copy(rows(pos), values, n)
            Return n
        End Function

        Public Overrides Function IsDBNull(ordinal As Integer) As Boolean
            Return Convert.IsDBNull(GetValue(ordinal))
        End Function

        Public Overrides Function GetString(ordinal As Integer) As String
            ' These typed getters convert the stored value with CStr or Convert, so GetString on
            ' an Int32 column gives its digits. The OleDb reader throws InvalidCastException when
            ' the value's type does not match the getter.
            Return CStr(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt32(ordinal As Integer) As Integer
            Return Convert.ToInt32(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt16(ordinal As Integer) As Short
            Return Convert.ToInt16(GetValue(ordinal))
        End Function

        Public Overrides Function GetInt64(ordinal As Integer) As Long
            Return Convert.ToInt64(GetValue(ordinal))
        End Function

        Public Overrides Function GetByte(ordinal As Integer) As Byte
            Return Convert.ToByte(GetValue(ordinal))
        End Function

        Public Overrides Function GetBoolean(ordinal As Integer) As Boolean
            Return Convert.ToBoolean(GetValue(ordinal))
        End Function

        Public Overrides Function GetDouble(ordinal As Integer) As Double
            Return Convert.ToDouble(GetValue(ordinal))
        End Function

        Public Overrides Function GetFloat(ordinal As Integer) As Single
            Return Convert.ToSingle(GetValue(ordinal))
        End Function

        Public Overrides Function GetDecimal(ordinal As Integer) As Decimal
            Return Convert.ToDecimal(GetValue(ordinal))
        End Function

        Public Overrides Function GetDateTime(ordinal As Integer) As Date
            Return Convert.ToDateTime(GetValue(ordinal))
        End Function

        Public Overrides Function GetGuid(ordinal As Integer) As Guid
            Return DirectCast(GetValue(ordinal), Guid)
        End Function

        Public Overrides Function GetChar(ordinal As Integer) As Char
            Return Convert.ToChar(GetValue(ordinal))
        End Function

        Public Overrides Function GetBytes(ordinal As Integer, dataOffset As Long, buffer() As Byte, bufferOffset As Integer, length As Integer) As Long
            ' Streaming bytes or characters is not offered here, while the OleDb reader copies
            ' chunks of binary or text columns into the buffer.
            Throw New NotSupportedException()
        End Function

        Public Overrides Function GetChars(ordinal As Integer, dataOffset As Long, buffer() As Char, bufferOffset As Integer, length As Integer) As Long
            Throw New NotSupportedException()
        End Function

        Public Overrides Function GetEnumerator() As IEnumerator
            Return New DbEnumerator(Me)
        End Function

        Public Overrides Function NextResult() As Boolean
            Return False
        End Function

        Public Overrides Sub Close()
            ' Only sets the flag, so Read, GetValue and the getters keep working afterwards,
            ' whereas the OleDb reader throws InvalidOperationException once closed.
            closed = True
        End Sub

        Public Overrides ReadOnly Property IsClosed As Boolean
            Get
                Return closed
            End Get
        End Property

        Public Overrides ReadOnly Property Depth As Integer
            Get
                Return 0
            End Get
        End Property

        Public Overrides ReadOnly Property RecordsAffected As Integer
            Get
                Return -1
            End Get
        End Property
    End Class

End Namespace
