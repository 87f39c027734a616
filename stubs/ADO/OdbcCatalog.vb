' Part of the ADO/ADOX replacement (see README): the catalog rows of a data source, from unixODBC's
' SQLTables and SQLProcedures called directly, because Mono's OdbcConnection.GetSchema fails here.

Friend Module OdbcCatalog
    Private Const SQL_HANDLE_ENV As Short = 1, SQL_HANDLE_DBC As Short = 2, SQL_HANDLE_STMT As Short = 3
    Private Const SQL_ATTR_ODBC_VERSION As Integer = 200, SQL_OV_ODBC3 As Integer = 3
    Private Const SQL_NTS As Short = -3, SQL_C_CHAR As Short = 1, SQL_NULL_DATA As Integer = -1, SQL_NO_DATA As Short = 100

    Private Declare Function SQLAllocHandle Lib "odbc32.dll" (handleType As Short, inputHandle As IntPtr, ByRef outputHandle As IntPtr) As Short
    Private Declare Function SQLSetEnvAttr Lib "odbc32.dll" (environment As IntPtr, attribute As Integer, value As IntPtr, length As Integer) As Short
    Private Declare Ansi Function SQLDriverConnect Lib "odbc32.dll" (connection As IntPtr, window As IntPtr, inString As String, inLength As Short, outString As IntPtr, bufferLength As Short, outLength As IntPtr, completion As UShort) As Short
    Private Declare Function SQLTables Lib "odbc32.dll" (statement As IntPtr, catalog As IntPtr, catalogLength As Short, schema As IntPtr, schemaLength As Short, table As IntPtr, tableLength As Short, type As IntPtr, typeLength As Short) As Short
    Private Declare Function SQLProcedures Lib "odbc32.dll" (statement As IntPtr, catalog As IntPtr, catalogLength As Short, schema As IntPtr, schemaLength As Short, procedure As IntPtr, procedureLength As Short) As Short
    Private Declare Function SQLFetch Lib "odbc32.dll" (statement As IntPtr) As Short
    Private Declare Function SQLGetData Lib "odbc32.dll" (statement As IntPtr, column As UShort, targetType As Short, buffer As Byte(), bufferLength As IntPtr, ByRef indicator As IntPtr) As Short
    Private Declare Ansi Function SQLGetDiagRec Lib "odbc32.dll" (handleType As Short, handle As IntPtr, record As Short, state As Text.StringBuilder, ByRef nativeError As Integer, message As Text.StringBuilder, bufferLength As Short, ByRef textLength As Short) As Short
    Private Declare Function SQLDisconnect Lib "odbc32.dll" (connection As IntPtr) As Short
    Private Declare Function SQLFreeHandle Lib "odbc32.dll" (handleType As Short, handle As IntPtr) As Short

    ''' <summary>The rows with ADO's column names; NULL stays DBNull.</summary>
    Friend Function Read(connectionString As String, schema As ADODB.SchemaEnum) As (Names As String(), Rows As List(Of Object()))
        Dim environment, connection, statement As IntPtr
        Try
            Check(SQLAllocHandle(SQL_HANDLE_ENV, IntPtr.Zero, environment), SQL_HANDLE_ENV, environment)
            Check(SQLSetEnvAttr(environment, SQL_ATTR_ODBC_VERSION, New IntPtr(SQL_OV_ODBC3), 0), SQL_HANDLE_ENV, environment)
            Check(SQLAllocHandle(SQL_HANDLE_DBC, environment, connection), SQL_HANDLE_ENV, environment)
            Check(SQLDriverConnect(connection, IntPtr.Zero, connectionString, SQL_NTS, IntPtr.Zero, 0, IntPtr.Zero, 0), SQL_HANDLE_DBC, connection)
            Check(SQLAllocHandle(SQL_HANDLE_STMT, connection, statement), SQL_HANDLE_DBC, connection)

            Dim names As String()
            If schema = ADODB.SchemaEnum.adSchemaTables Then
                ' ADO's adSchemaTables rowset has nine columns, adding TABLE_GUID, DESCRIPTION,
                ' TABLE_PROPID, DATE_CREATED and DATE_MODIFIED; this stub keeps only the first
                ' four columns of SQLTables' result.
                names = {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE"}
                Check(SQLTables(statement, IntPtr.Zero, 0, IntPtr.Zero, 0, IntPtr.Zero, 0, IntPtr.Zero, 0), SQL_HANDLE_STMT, statement)
            Else
                ' Every schema other than adSchemaTables reads procedures here; ADO's procedures
                ' rowset also has PROCEDURE_TYPE, PROCEDURE_DEFINITION, DESCRIPTION and two date
                ' columns.
                names = {"PROCEDURE_CATALOG", "PROCEDURE_SCHEMA", "PROCEDURE_NAME"}
                Check(SQLProcedures(statement, IntPtr.Zero, 0, IntPtr.Zero, 0, IntPtr.Zero, 0), SQL_HANDLE_STMT, statement)
            End If

            Dim rows As New List(Of Object())
            Dim buffer(4095) As Byte
            Do
                Dim fetched = SQLFetch(statement)
                If fetched = SQL_NO_DATA Then Exit Do
                Check(fetched, SQL_HANDLE_STMT, statement)
                Dim row(names.Length - 1) As Object
                For i As Integer = 0 To names.Length - 1
                    Dim length As IntPtr
                    Check(SQLGetData(statement, CUShort(i + 1), SQL_C_CHAR, buffer, New IntPtr(buffer.Length), length), SQL_HANDLE_STMT, statement)
                    ' Each value comes back as text cut to 4095 bytes, the buffer less its
                    ' terminator, whereas ADO returns the whole value.
                    row(i) = If(length.ToInt64() = SQL_NULL_DATA, DBNull.Value,
                                CObj(Text.Encoding.UTF8.GetString(buffer, 0, CInt(Math.Min(length.ToInt64(), buffer.Length - 1)))))
                Next
                rows.Add(row)
            Loop
            Return (names, rows)
        Finally
            If statement <> IntPtr.Zero Then SQLFreeHandle(SQL_HANDLE_STMT, statement)
            If connection <> IntPtr.Zero Then
                SQLDisconnect(connection)
                SQLFreeHandle(SQL_HANDLE_DBC, connection)
            End If
            If environment <> IntPtr.Zero Then SQLFreeHandle(SQL_HANDLE_ENV, environment)
        End Try
    End Function

    ''' <summary>Throws with the driver's first diagnostic unless the call succeeded.</summary>
    Private Sub Check(result As Short, handleType As Short, handle As IntPtr)
        If result = 0 OrElse result = 1 Then Return
        Dim state As New Text.StringBuilder(6), message As New Text.StringBuilder(1024)
        Dim nativeError As Integer, textLength As Short
        SQLGetDiagRec(handleType, handle, 1, state, nativeError, message, CShort(message.Capacity), textLength)
        Throw New InvalidOperationException("[" & state.ToString() & "] " & message.ToString())
    End Sub
End Module
