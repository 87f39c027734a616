' The tests' own data source, the add-in loaded once as the start loads it, and the answering of the
' modal windows that the add-in opens.
Imports System.Data.Odbc
Imports ExcelHost
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Win32

''' <summary>One collection for every test class: they share the loaded add-in, and the registry
''' values that the tests change are put back, and their files removed, when the last of them has run.</summary>
<CollectionDefinition("Add-in")>
Public Class AddInCollection
    Implements ICollectionFixture(Of RegistryValues)
End Class

Public Class RegistryValues
    Implements IDisposable

    Private ReadOnly saved As New Dictionary(Of String, Dictionary(Of String, Object))

    Public Sub New()
        For Each keyPath In {DsnKey, "SOFTWARE\lorraRo"}
            Using key = Registry.CurrentUser.CreateSubKey(keyPath)
                saved(keyPath) = key.GetValueNames().ToDictionary(Function(n) n, Function(n) key.GetValue(n))
            End Using
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each entry In saved
            Using key = Registry.CurrentUser.CreateSubKey(entry.Key)
                For Each name In key.GetValueNames()
                    key.DeleteValue(name)
                Next
                For Each value In entry.Value
                    key.SetValue(value.Key, value.Value)
                Next
                key.Flush()
            End Using
        Next
        StopMariaDb()
        If IO.Directory.Exists(Folder) Then IO.Directory.Delete(Folder, True)
    End Sub
End Class

Friend Module Harness
    Friend Const Dsn As String = "FenTest"
    Friend Const MariaDsn As String = "FenMaria"
    Friend Const DsnKey As String = "SOFTWARE\ODBC\ODBC.INI\ODBC Data Sources"
    Friend ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "fenleren-tests-" & Process.GetCurrentProcess().Id)
    Private loaded As AddInHost
    Private mariaDb As Process

    ''' <summary>The add-in, loaded on first use after the test data source is made and listed.</summary>
    Friend ReadOnly Property Host As AddInHost
        Get
            If loaded Is Nothing Then
                MakeDataSource()
                WriteDsns(Dsn)
                loaded = New AddInHost(GetType(fenlerenRibbon).Assembly)
            End If
            Return loaded
        End Get
    End Property

    Friend ReadOnly Property Ribbon As fenlerenRibbon
        Get
            Return Host.Ribbons.OfType(Of fenlerenRibbon)().Single()
        End Get
    End Property

    Friend ReadOnly Property Sheet As Worksheet
        Get
            Return Host.Application.ActiveWorkbook.ActiveSheet
        End Get
    End Property

    Friend Function Cell(row As Integer, column As Integer) As Object
        Return CType(Sheet.Cells(row, column), Range).Value
    End Function

    ''' <summary>Kunden holds 25 rows, Leer none, the view Berliner the even ones.</summary>
    Private Sub MakeDataSource()
        IO.Directory.CreateDirectory(Folder)
        Dim ini = IO.Path.Combine(Folder, "odbc.ini")
        IO.File.WriteAllText(ini, "[" & Dsn & "]" & vbLf & "Driver=SQLite3" & vbLf & "Database=" & IO.Path.Combine(Folder, "test.db") & vbLf &
                             "[" & MariaDsn & "]" & vbLf & "Driver=MariaDB Unicode" & vbLf & "Socket=" & IO.Path.Combine(Folder, "mariadb.sock") & vbLf & "User=root" & vbLf & "Database=fen" & vbLf)
        Environment.SetEnvironmentVariable("ODBCINI", ini)
        Using connection As New OdbcConnection("DSN=" & Dsn)
            connection.Open()
            For Each statement In {"CREATE TABLE Kunden (id INTEGER, name TEXT, ort TEXT)", "CREATE TABLE Leer (x INTEGER)",
                                   "CREATE VIEW Berliner AS SELECT * FROM Kunden WHERE ort = 'Berlin'"}
                Call New OdbcCommand(statement, connection).ExecuteNonQuery()
            Next
            For i As Integer = 1 To 25
                Dim insert As New OdbcCommand("INSERT INTO Kunden VALUES (?, ?, ?)", connection)
                insert.Parameters.AddWithValue("id", i)
                insert.Parameters.AddWithValue("name", "Kunde " & i)
                insert.Parameters.AddWithValue("ort", If(i Mod 2 = 0, "Berlin", "Hamburg"))
                insert.ExecuteNonQuery()
            Next
        End Using
    End Sub

    ''' <summary>Starts a MariaDB server of the tests' own on a socket in their folder, behind MariaDsn:
    ''' its driver gives procedures no schema. Its database fen holds the procedure Monatsabschluss and
    ''' the table Bilder with a picture.</summary>
    Friend Sub StartMariaDb()
        If mariaDb IsNot Nothing Then Return
        Dim data = IO.Path.Combine(Folder, "mariadb")
        Process.Start("sh", "-c ""mariadb-install-db --no-defaults --auth-root-authentication-method=normal --datadir=" & data & " > " & data & ".log 2>&1""").WaitForExit()
        mariaDb = Process.Start("sh", "-c ""exec mariadbd --no-defaults --user=root --skip-networking --datadir=" & data & " --socket=" & data & ".sock >> " & data & ".log 2>&1""")
        Dim connection As New OdbcConnection("Driver=MariaDB Unicode;Socket=" & data & ".sock;User=root")
        Dim waited = Stopwatch.StartNew()
        Do
            Try
                connection.Open()
                Exit Do
            Catch ex As OdbcException When waited.Elapsed.TotalSeconds < 30
                Threading.Thread.Sleep(200)
            End Try
        Loop
        Using connection
            For Each statement In {"CREATE DATABASE fen", "CREATE PROCEDURE fen.Monatsabschluss() SELECT 1",
                                   "CREATE TABLE fen.Bilder (name TEXT, bild BLOB)", "INSERT INTO fen.Bilder VALUES ('Logo', x'89504E47')"}
                Call New OdbcCommand(statement, connection).ExecuteNonQuery()
            Next
        End Using
    End Sub

    Friend Sub StopMariaDb()
        If mariaDb Is Nothing Then Return
        mariaDb.Kill()
        mariaDb.WaitForExit()
    End Sub

    ''' <summary>Lists exactly these data sources under the key that the add-in reads.</summary>
    Friend Sub SetDsns(ParamArray names As String())
        If loaded Is Nothing Then Call Host.ToString()
        WriteDsns(names)
    End Sub

    Private Sub WriteDsns(ParamArray names As String())
        Using key = Registry.CurrentUser.CreateSubKey(DsnKey)
            For Each name In key.GetValueNames()
                key.DeleteValue(name)
            Next
            For Each name In names
                key.SetValue(name, "SQLite3")
            Next
        End Using
    End Sub

    ''' <summary>Sets the language of the add-in's messages, once it is loaded.</summary>
    Friend Sub UseLanguage(language As String)
        If loaded Is Nothing Then Call Host.ToString()
        Sprache = language
    End Sub

    ''' <summary>Chooses the test data source as a user does and empties the sheet and the choices.</summary>
    Friend Sub ChooseTestDsn()
        UseLanguage("DE")
        Ribbon.cmdODBC.Text = Dsn
        Ribbon.cmdODBC.PerformTextChanged()
        Ribbon.cmdTable.Text = ""
        Ribbon.cmdView.Text = ""
        Ribbon.cmdProzeduren.Text = ""
        Sheet.Cells.Clear()
    End Sub

    ''' <summary>Runs the action while a timer on this thread answers the modal windows that open meanwhile: each
    ''' message box is recorded and closed with the answer, any other modal window goes to handle.
    ''' Returns the texts of the message boxes.</summary>
    Friend Function Answering(action As Action, Optional handle As Action(Of Form) = Nothing, Optional answer As DialogResult = DialogResult.OK) As List(Of String)
        Dim texts As New List(Of String)
        Dim seen As New HashSet(Of Form)(System.Windows.Forms.Application.OpenForms.Cast(Of Form)())
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick,
                Sub()
                    Dim opened = System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible AndAlso f.Modal AndAlso Not seen.Contains(f)).ToList()
                    Dim boxes = opened.Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
                    For Each box In boxes
                        seen.Add(box)
                        texts.Add(CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box)))
                        box.DialogResult = answer
                    Next
                    ' A window is handed on only once no message box stands over it.
                    For Each window In If(boxes.Count = 0, opened, New List(Of Form))
                        seen.Add(window)
                        timer.Stop()
                        handle(window)
                        timer.Start()
                    Next
                End Sub
            timer.Start()
            action()
        End Using
        Return texts
    End Function
End Module
