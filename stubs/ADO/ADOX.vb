' Small working replacement for ADOX (a COM library that this machine lacks; see README): the catalog's
' tables, read through unixODBC's SQLTables on the active connection's data source.

Namespace ADOX

    Public Class Catalog
        Private connection As ADODB.Connection
        Private tableList As Tables

        Public Property ActiveConnection As Object
            Get
                Return connection
            End Get
            Set(value As Object)
                connection = CType(value, ADODB.Connection)
                tableList = Nothing
            End Set
        End Property

        ''' <summary>Read once for each connection that is set.</summary>
        Public ReadOnly Property Tables As Tables
            Get
                If tableList Is Nothing Then
                    Dim catalog = OdbcCatalog.Read(connection.OdbcConnectionString, ADODB.SchemaEnum.adSchemaTables)
                    tableList = New Tables(catalog.Rows.Select(Function(r) New Table(CStr(r(2)), CStr(r(3)))).ToList())
                End If
                Return tableList
            End Get
        End Property
    End Class

    Public Class Tables
        Private ReadOnly list As List(Of Table)

        Friend Sub New(list As List(Of Table))
            Me.list = list
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return list.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Object) As Table
            Get
                Return list(CInt(index))
            End Get
        End Property
    End Class

    Public Class Table
        Friend Sub New(name As String, type As String)
            Me.Name = name
            Me.Type = type
        End Sub

        Public ReadOnly Property Name As String
        ''' <summary>"TABLE", "VIEW", "SYSTEM TABLE" and so on, as the driver names it.</summary>
        Public ReadOnly Property Type As String
    End Class

End Namespace
