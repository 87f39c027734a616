' Small working replacement for ADO (a COM library that this machine lacks; see README): the members
' that the add-in calls, on unixODBC through System.Data.Odbc. Enum values are ADO's.

Namespace ADODB

    Public Enum CursorLocationEnum
        adUseServer = 2
        adUseClient = 3
    End Enum

    Public Enum CursorTypeEnum
        adOpenUnspecified = -1
    End Enum

    Public Enum LockTypeEnum
        adLockReadOnly = 1
    End Enum

    Public Enum SchemaEnum
        adSchemaProcedures = 16
        adSchemaTables = 20
    End Enum

    Public Class Connection
        Private odbc As OdbcConnection
        Friend OdbcConnectionString As String

        Public Property ConnectionString As String = ""
        Public Property CommandTimeout As Integer = 30
        ''' <summary>Kept for the add-in; every recordset here is read whole, as a client cursor is.</summary>
        Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer

        ''' <summary>0 closed, 1 open.</summary>
        Public ReadOnly Property State As Integer
            Get
                Return If(odbc IsNot Nothing AndAlso odbc.State = ConnectionState.Open, 1, 0)
            End Get
        End Property

        Public Sub Open()
            OdbcConnectionString = ToOdbc(ConnectionString)
            odbc = New OdbcConnection(OdbcConnectionString)
            odbc.Open()
        End Sub

        Public Sub Close()
            odbc.Close()
            odbc = Nothing
        End Sub

        Friend Function CreateCommand(text As String) As OdbcCommand
            Return New OdbcCommand(text, odbc) With {.CommandTimeout = CommandTimeout}
        End Function

        Public Function OpenSchema(schema As SchemaEnum) As Recordset
            Dim catalog = OdbcCatalog.Read(OdbcConnectionString, schema)
            Return New Recordset(catalog.Names, catalog.Rows)
        End Function

        ''' <summary>"FILE NAME=path" names a .udl file: UTF-16 text whose line after the comment is
        ''' an OLE DB init string. Its provider MSDASQL (ADO's default) gives the ODBC string from
        ''' Data Source (the DSN) and Extended Properties; any other provider isn't installed here.
        ''' Any other string is already an ODBC one.</summary>
        Private Shared Function ToOdbc(connectionString As String) As String
            Dim given As New Common.DbConnectionStringBuilder() With {.ConnectionString = connectionString}
            If Not given.ContainsKey("File Name") Then Return connectionString

            Dim lines = IO.File.ReadAllLines(CStr(given("File Name")), Text.Encoding.Unicode)
            Dim oleDb As New Common.DbConnectionStringBuilder() With {
                .ConnectionString = lines.SkipWhile(Function(l) Not l.StartsWith(";")).Skip(1).FirstOrDefault()}
            Dim provider = If(oleDb.ContainsKey("Provider"), CStr(oleDb("Provider")), "MSDASQL")
            If Not provider.StartsWith("MSDASQL", StringComparison.OrdinalIgnoreCase) Then
                Throw New InvalidOperationException("Provider cannot be found. It may not be properly installed.")
            End If
            Dim odbcParts As New List(Of String)
            If oleDb.ContainsKey("Data Source") Then odbcParts.Add("DSN=" & CStr(oleDb("Data Source")))
            If oleDb.ContainsKey("Extended Properties") Then odbcParts.Add(CStr(oleDb("Extended Properties")))
            Return String.Join(";", odbcParts)
        End Function
    End Class

    Public Class Recordset
        Friend Names As String() = {}
        Friend Rows As New List(Of Object())
        Friend Position As Integer

        Public Sub New()
        End Sub

        Friend Sub New(names As String(), rows As List(Of Object()))
            Me.Names = names
            Me.Rows = rows
            _State = 1
        End Sub

        ''' <summary>0 closed, 1 open.</summary>
        Public ReadOnly Property State As Integer

        ''' <summary>The most rows that Open reads; 0 reads them all.</summary>
        Public Property MaxRecords As Integer

        ''' <summary>Reads the whole result of the source: a bare table or view name reads all of
        ''' it, other text runs as given. An open recordset must be closed first, as in ADO.</summary>
        Public Sub Open(source As Object, activeConnection As Object, Optional cursorType As CursorTypeEnum = CursorTypeEnum.adOpenUnspecified, Optional lockType As LockTypeEnum = LockTypeEnum.adLockReadOnly)
            If State = 1 Then Throw New InvalidOperationException("Operation is not allowed when the object is open.")
            Dim text = CStr(source).Trim()
            If Not text.Any(AddressOf Char.IsWhiteSpace) Then text = "SELECT * FROM " & text
            Using command = CType(activeConnection, Connection).CreateCommand(text), reader = command.ExecuteReader()
                Names = Enumerable.Range(0, reader.FieldCount).Select(AddressOf reader.GetName).ToArray()
                Rows = New List(Of Object())
                While (MaxRecords = 0 OrElse Rows.Count < MaxRecords) AndAlso reader.Read()
                    Dim values(reader.FieldCount - 1) As Object
                    reader.GetValues(values)
                    Rows.Add(values)
                End While
            End Using
            Position = 0
            _State = 1
        End Sub

        Public ReadOnly Property EOF As Boolean
            Get
                Return Position >= Rows.Count
            End Get
        End Property

        Public ReadOnly Property RecordCount As Integer
            Get
                Return Rows.Count
            End Get
        End Property

        Public ReadOnly Property Fields As Fields
            Get
                Return New Fields(Me)
            End Get
        End Property

        Public Sub MoveNext()
            Position += 1
        End Sub

        Public Sub Close()
            Names = {}
            Rows = New List(Of Object())
            Position = 0
            _State = 0
        End Sub
    End Class

    Public Class Fields
        Private ReadOnly recordset As Recordset

        Friend Sub New(recordset As Recordset)
            Me.recordset = recordset
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return recordset.Names.Length
            End Get
        End Property

        ''' <summary>A field by its position or its name.</summary>
        Default Public ReadOnly Property Item(index As Object) As Field
            Get
                Dim i = If(TypeOf index Is String, Array.FindIndex(recordset.Names, Function(n) String.Equals(n, CStr(index), StringComparison.OrdinalIgnoreCase)), CInt(index))
                If i < 0 OrElse i >= Count Then Throw New IndexOutOfRangeException("Item cannot be found in the collection corresponding to the requested name or ordinal.")
                Return New Field(recordset, i)
            End Get
        End Property
    End Class

    Public Class Field
        Private ReadOnly recordset As Recordset
        Private ReadOnly index As Integer

        Friend Sub New(recordset As Recordset, index As Integer)
            Me.recordset = recordset
            Me.index = index
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return recordset.Names(index)
            End Get
        End Property

        ''' <summary>The value in the current row; NULL is DBNull.</summary>
        Public ReadOnly Property Value As Object
            Get
                If recordset.EOF Then Throw New InvalidOperationException("Either BOF or EOF is True, or the current record has been deleted.")
                Return recordset.Rows(recordset.Position)(index)
            End Get
        End Property
    End Class

End Namespace
