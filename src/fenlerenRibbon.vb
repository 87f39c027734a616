' Builds an Excel ribbon that lists the current user's ODBC data source names, opens the chosen
' source or a .udl file through ADO, fills drop-downs with its tables, views and procedures, and
' copies a chosen object's rows into the active worksheet. On load, the labels are set for the UI
' language, a stored serial is checked, and the DSN list is read. Choosing a DSN or a file runs
' DatenbankInhalt to fill the lists. Choosing an item or pressing Show runs DatenInhaltAnzeigen to
' copy the rows. The shared values Sprache, Connect, SQL and DemoVersion carry state between these
' handlers: Connect decides between DSN and file, SQL holds the last chosen source, and
' DemoVersion caps the rows read.
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Data.OleDb
Imports System.Globalization
Imports ADODB
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Tools.Ribbon
Imports Microsoft.Win32

Public Class fenlerenRibbon
    ''' <summary>
    ''' Shared connection used only by DatenInhaltAnzeigen; it is closed and reopened on every read
    ''' so its connection string follows the current DSN or file.
    ''' </summary>
    Public cn As ADODB.Connection = New ADODB.Connection
    ''' <summary>
    ''' Reused for every read; it is closed after each read and on the error path, and gets a
    ''' MaxRecords limit while DemoVersion is True.
    ''' </summary>
    Public rs As ADODB.Recordset = New ADODB.Recordset

#Region "Ribbon Load"
    ''' <summary>
    ''' The order matters: SpracheEinstellung sets the labels and disables the data controls,
    ''' DemoPruefen may hide the buy button, and DSNAnzeigen then enables the controls again if at
    ''' least one DSN exists.
    ''' </summary>
    Private Sub fenlerenRibbon_Load(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonUIEventArgs) Handles MyBase.Load
        ' CurrentUICulture.ToString gives names such as "de-DE"; any value not matched by the
        ' German cases in SpracheEinstellung gets the English labels.
        Sprache = CultureInfo.CurrentUICulture.ToString
        SpracheEinstellung(Sprache)

        Call DemoPruefen()

        Call DSNAnzeigen()
    End Sub
    ''' <summary>
    ''' Stores the language in the shared Sprache value, which the message boxes elsewhere also
    ''' test, and chooses German only for "DE", "de-DE" or "1031"; every other value, including
    ''' "en-US", gets English.
    ''' </summary>
    Private Sub SpracheEinstellung(ByVal sp As String)
        Sprache = sp
        Select Case Sprache
            Case "DE", "de-DE", "1031" '### DEUTSCHE SPRACHE ###
                grpDatenauswahl.Label = "Datenauswahl"
                grpFENLEREN.Label = "JaltaRa Entwicklung"
                grpODBC.Label = "ODBC Datenquellen"
                grpOption.Label = "Optionen"
                grpFile.Label = "Aus Datei"
                cmdODBC.Label = "ODBC"
                cmdODBC.ScreenTip = "Öffnen Sie und wählen die die Schnittstelle aus"
                cmdODBC.SuperTip = "In dieser Spalte zeigen wir alle Verbinungen an"
                btnReading.Label = "Erneut einlesen"
                btnReading.ScreenTip = "Einlesen"
                btnReading.SuperTip = "Einlesen der installierten ODBC-Einträge"
                btnNew.Label = "Hinzufügen"
                btnNew.ScreenTip = "Erstellen"
                btnNew.SuperTip = "Erstellt eine neue ODBC-Verbindung"
                cmdTable.Label = "Tabellen"
                cmdTable.ScreenTip = "Tabellenauswahl"
                cmdTable.SuperTip = "Zeigt Ihnen alle ausgelesenen Tabellen an"
                cmdTable.SuperTip = "Zeigt Ihnen alle Tabellen der Datenbank an"
                cmdView.Label = "Abfragen"
                cmdView.ScreenTip = "Abfrageauswahl"
                cmdView.SuperTip = "Zeigt Ihnen alle Abfragen der Datenbank an"
                cmdProzeduren.SuperTip = "Zeigt alle Prozeduren der Datenbank an"
                cmdProzeduren.ScreenTip = "Prozeduren"
                btnShow.Label = "Zeige Daten"
                btnShow.ScreenTip = "Anzeigen"
                btnShow.SuperTip = "Zeigt den Inhalt der Datenauswahl an (Tabelle wird zuvor geleert)"
                btnVisit.Label = "Besuchen Sie mich"
                btnVisit.ScreenTip = "Besuchen Sie mich"
                btnVisit.SuperTip = "Startet Ihren Standardbrowser und führt Sie zu mir"
                btnDemo.Label = "Add-In kaufen"
                btnDemo.ScreenTip = "Add-In kaufen"
                btnDemo.SuperTip = "Wenn Ihnen das Add-In gefällt, kaufen Sie doch die Vollversion"
                chkUpdate.Label = "Direkt anzeigen"
                chkUpdate.ScreenTip = "Zeigt die Daten beim einlesen an"
                chkUpdate.SuperTip = "Mit dem einlesen der Daten werden diese direkt angezeigt"
                btnFile.ScreenTip = "Aus Datei"
                btnFile.SuperTip = "Liest aus einer Schnittstellen-Datei (UDL)"
                btnFile.Label = "Öffnen"
                chkAutoFilter.Label = "Autofilter"
                chkAutoFilter.ScreenTip = "Autofilter verwenden"
                chkAutoFilter.SuperTip = "Nachdem die Daten eingelesen wurden, wird der Autofilter eingeschaltet"
                chkBreite.Label = "Breite/Höhe"
                chkBreite.ScreenTip = "Breite und Höhe anpassen"
                chkBreite.SuperTip = "Passt die Breite und Höhe automatisch an"
                chkBeschriftung.Label = "Überschrift"
                chkBeschriftung.ScreenTip = "Überschrift anzeigen"
                chkBeschriftung.SuperTip = "Zeigt die Überschriften der ersten Zeile an"
                cmbLanguage.Label = "Sprache"
                cmbLanguage.SuperTip = "Spracheinstellung wechseln"
                cmbLanguage.ScreenTip = "Spracheinstellung"
                cmbLanguage.Image = My.Resources.Resources.DE
            Case Else '### ENGLISCHE SPRACHE ###
                grpDatenauswahl.Label = "Select Data"
                grpFENLEREN.Label = "JaltaRa Entwicklung"
                grpODBC.Label = "ODBC Datasource"
                grpOption.Label = "Options"
                grpFile.Label = "From file"
                cmdODBC.Label = "ODBC"
                cmdODBC.ScreenTip = "Open and choose the interface"
                cmdODBC.SuperTip = "In this column, we show all the links at"
                btnReading.Label = "Reading"
                btnReading.ScreenTip = "New reading"
                btnReading.SuperTip = "Reading in the installed ODBC entries"
                btnNew.Label = "ODBC-Add"
                btnNew.ScreenTip = "Create new"
                btnNew.SuperTip = "Create new ODBC databinding"
                cmdTable.Label = "Tables"
                cmdTable.ScreenTip = "Select tables"
                cmdTable.SuperTip = "Show all tables in database"
                cmdTable.SuperTip = "Show all tables in database"
                cmdView.Label = "Views"
                cmdView.ScreenTip = "Select view"
                cmdView.SuperTip = "Show all views in database"
                cmdProzeduren.SuperTip = "Show all procedures in database"
                cmdProzeduren.ScreenTip = "Procedures"
                btnShow.Label = "Show data"
                btnShow.ScreenTip = "Show data"
                btnShow.SuperTip = "Displays the contents of the data selection (Table is previously emptied)"
                btnVisit.Label = "Visit me"
                btnVisit.ScreenTip = "Visit me"
                btnVisit.SuperTip = "Starts your default browser and take you to me"
                btnDemo.Label = "Bye addIn"
                btnDemo.ScreenTip = "Bye Add-In"
                btnDemo.SuperTip = "If you like the addin, please buy the full version"
                chkUpdate.Label = "Show directly"
                chkUpdate.ScreenTip = "Show data directly"
                chkUpdate.SuperTip = "Displays the data directly when reading"
                btnFile.ScreenTip = "From File"
                btnFile.SuperTip = "Reads from an interface file (UDL)"
                btnFile.Label = "Open"
                chkAutoFilter.Label = "Autofilter"
                chkAutoFilter.ScreenTip = "Use autofilter"
                chkAutoFilter.SuperTip = "Auto Filter is turned on after the data has been read"
                chkBreite.Label = "Width / Height"
                chkBreite.ScreenTip = "Adjust the width and height"
                chkBreite.SuperTip = "Adjust the width and height automatically"
                chkBeschriftung.Label = "Heading"
                chkBeschriftung.ScreenTip = "Show header"
                chkBeschriftung.SuperTip = "Show header in first rows"
                cmbLanguage.Label = "Language"
                cmbLanguage.SuperTip = "Choose lanuange"
                cmbLanguage.ScreenTip = "Select language"
                cmbLanguage.Image = My.Resources.Resources.GB
        End Select
        ' Every call ends with the data controls disabled, including calls from cmbLanguage_Click,
        ' so they stay off until DSNAnzeigen or DatenbankInhalt enables them again.
        cmdODBC.Enabled = False
        cmdTable.Enabled = False
        cmdView.Enabled = False
        btnShow.Enabled = False
        btnSQL.Enabled = False
        chkUpdate.Enabled = False
        chkAutoFilter.Enabled = False
        chkBreite.Enabled = False
        chkBeschriftung.Enabled = False
        cmdProzeduren.Enabled = False
    End Sub
    'Versucht die Seriennummer aus der Registry auszulesen und prüft diese
    Private Sub DemoPruefen()
        ' Only a stored serial that SerienNummerPruefen accepts hides the buy button and clears
        ' DemoVersion; a missing value leaves the demo state as it is.
        Dim sSeriennummer As Object
        ' Registry.GetValue returns the given default, Nothing, when the value is missing, and
        ' Nothing as well when the key does not exist, so both cases skip the check below.
        sSeriennummer = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\" + "lorraRo", "Seriel", Nothing)
        ' Runs before the check whatever the outcome, so it does not depend on a serial being
        ' present.
        Call SeriennummerErstellen()
        If Not IsNothing(sSeriennummer) Then
            If SerienNummerPruefen(sSeriennummer.ToString) Then
                btnDemo.Visible = False
                DemoVersion = False
            End If
        End If
    End Sub
#End Region

#Region "Reading DSN From Registry"
    Private Sub btnReading_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnReading.Click
        Call DSNAnzeigen()
    End Sub
    ''' <summary>
    ''' Each value name under this key is one user DSN, so the names fill cmdODBC directly. Only the
    ''' current user's hive is read, so DSNs stored elsewhere are not listed. At the end Connect is
    ''' cleared, so later reads go through the DSN rather than a .udl file opened earlier.
    ''' </summary>
    Private Sub DSNAnzeigen()
        ' Die kompletten ODBC-Daten befinden sich unter folgendem Key
        Dim skey As RegistryKey = My.Computer.Registry.CurrentUser.OpenSubKey("SOFTWARE\ODBC\ODBC.INI\ODBC Data Sources")

        ' Zuallerst werden alle Namenswerte ausgelesen und mit ein wenig antitechnischen Zeug dargestellt
        Dim odbcnamen() As String
        ' A missing key gives an empty array, so the loop below adds nothing and the else branch
        ' disables the data controls.
        If skey Is Nothing Then
            odbcnamen = New String() {}
        Else
            odbcnamen = skey.GetValueNames()
            skey.Close()
        End If

        Dim DSNAnzeige As String = ""

        '### Ermittelt alle DSN-Schnittstellen ###
        cmdODBC.Items.Clear()
        For Each odbc As String In odbcnamen
            Dim objComboItem As RibbonDropDownItem
            objComboItem = Globals.Factory.GetRibbonFactory.CreateRibbonDropDownItem
            objComboItem.Label = odbc
            Me.cmdODBC.Items.Add(objComboItem)
            ' Keeps only the first name, so with DSNs {"Sales", "HR"} cmdODBC shows "Sales".
            If DSNAnzeige = "" Then
                DSNAnzeige = odbc
            End If
        Next
        ' With at least one DSN, every data control is enabled and the first DSN is preselected;
        ' with none, they are all disabled, matching the state left by SpracheEinstellung.
        If odbcnamen.Count > 0 Then
            cmdODBC.Text = DSNAnzeige
            cmdODBC.Enabled = True
            cmdTable.Enabled = True
            cmdView.Enabled = True
            btnShow.Enabled = True
            btnSQL.Enabled = True
            chkUpdate.Enabled = True
            chkAutoFilter.Enabled = True
            chkBreite.Enabled = True
            cmdProzeduren.Enabled = True
            chkBeschriftung.Enabled = True
        Else
            cmdODBC.Enabled = False
            cmdTable.Enabled = False
            cmdView.Enabled = False
            btnShow.Enabled = False
            btnSQL.Enabled = False
            chkUpdate.Enabled = False
            chkAutoFilter.Enabled = False
            chkBreite.Enabled = False
            cmdProzeduren.Enabled = False
            chkBeschriftung.Enabled = False
        End If

        'Reset aller Verweise zur Datenbank
        Connect = ""
    End Sub
    ''' <summary>
    ''' Opens the Windows ODBC administrator through RunDll32 and does not wait for it; a DSN added
    ''' there appears in cmdODBC only after btnReading runs DSNAnzeigen again.
    ''' </summary>
    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnNew.Click
        Dim PS As New ProcessStartInfo
        Dim P As Process
        With PS
            .FileName = "RunDll32.exe"
            .ErrorDialog = True
            .Arguments = " shell32.dll,Control_RunDLL odbccp32.cpl"
            P = New Process
            With P
                .StartInfo = PS
                .Start()
            End With
        End With
    End Sub

    ''' <summary>
    ''' An empty sConnect means the DSN in cmdODBC.Text, and anything else is a .udl path. The
    ''' method uses its own local connection rather than the shared cn, shows frmData as a busy
    ''' form, and closes that form on both the success path and the error path.
    ''' </summary>
    Private Sub DatenbankInhalt(ByVal sConnect As String)
        Dim cnNew As New ADODB.Connection
        Dim cat As New ADOX.Catalog
        Dim rsSchema As New ADODB.Recordset
        Dim lIndex As Long = 0
        Dim f As New frmData

        '####### Close connection. ###############
        'Open a connection to the Access database.
        Try
            ' TopMost keeps the busy form in front of Excel while the schema is read.
            f.Show()
            f.TopMost = True

            ' The three lists are emptied first, so a source that fails to open leaves them empty
            ' rather than showing items from the previous source.
            Me.cmdTable.Items.Clear()
            Me.cmdView.Items.Clear()
            Me.cmdProzeduren.Items.Clear()
            cmdTable.Enabled = True
            cmdView.Enabled = True
            cmdProzeduren.Enabled = True
            btnShow.Enabled = True
            btnSQL.Enabled = True

            With cnNew
                ' State 1 is adStateOpen.
                If .State = 1 Then
                    .Close()
                End If
                If sConnect = "" Then
                    .ConnectionString = "DSN=" & cmdODBC.Text
                Else
                    ' With FILE NAME=, ADO reads the provider and its properties from the .udl
                    ' file itself.
                    .ConnectionString = "FILE NAME=" & sConnect & ";"
                End If
                .CommandTimeout = 30
                ' A client-side cursor gives the schema recordsets a known RecordCount, which the
                ' For loops below use as their bound.
                .CursorLocation = ADODB.CursorLocationEnum.adUseClient
                'Set the Catalog Active Connection
                sConnectionString = cnNew.ConnectionString

                .Open()
            End With
            If cnNew.State = 1 Then
                ' The catalog shares this connection; only the file branch below reads cat.Tables.
                cat.ActiveConnection = cnNew

                ' A DSN source is read through ADO schema rowsets, and a .udl source through the
                ' ADOX catalog.
                If sConnect = "" Then
                    'Read Schema of connection
                    rsSchema = cnNew.OpenSchema(ADODB.SchemaEnum.adSchemaTables)
                    '######## Alle Tabellen, Abfragen und Views (TYPE) ermitteln ########
                    For lIndex = 1 To rsSchema.RecordCount
                        Dim objComboItem As RibbonDropDownItem
                        objComboItem = Globals.Factory.GetRibbonFactory.CreateRibbonDropDownItem
                        ' The label is "schema.name" when a schema exists, for example "dbo" and
                        ' "Orders" give "dbo.Orders", and the bare name when TABLE_SCHEMA is
                        ' DBNull.
                        If IsDBNull(rsSchema.Fields("TABLE_SCHEMA").Value) Then
                            objComboItem.Label = rsSchema.Fields("TABLE_NAME").Value
                        Else
                            objComboItem.Label = rsSchema.Fields("TABLE_SCHEMA").Value & "." & rsSchema.Fields("TABLE_NAME").Value
                        End If
                        ' Only the types TABLE and VIEW are listed; other types, such as SYSTEM
                        ' TABLE, are read but not added.
                        Select Case rsSchema.Fields("TABLE_TYPE").Value
                            Case "TABLE"
                                Me.cmdTable.Items.Add(objComboItem)
                            Case "VIEW"
                                Me.cmdView.Items.Add(objComboItem)
                        End Select
                        rsSchema.MoveNext()
                    Next
                    rsSchema.Close()
                    rsSchema = Nothing

                    'Toggle to the Procedures Schema
                    rsSchema = cnNew.OpenSchema(ADODB.SchemaEnum.adSchemaProcedures)

                    '######## Alle Procedüren ermitteln ########
                    Dim strProcName As String = ""
                    ' Same pattern as the table loop, using the client cursor's RecordCount as the
                    ' bound and MoveNext to step through the rows.
                    For lIndex = 1 To rsSchema.RecordCount
                        Dim objComboItem As RibbonDropDownItem
                        objComboItem = Globals.Factory.GetRibbonFactory.CreateRibbonDropDownItem
                        ' Drops a version suffix, so "GetOrders;1" becomes "GetOrders". A name
                        ' without one stays as it is.
                        strProcName = Split(rsSchema.Fields("PROCEDURE_NAME").Value, ";")(0)
                        ' Procedures in schema "sys" are left out; the OrElse stops the comparison
                        ' from running on DBNull. For example "dbo" with "GetOrders;1" gives
                        ' "dbo.GetOrders".
                        If IsDBNull(rsSchema.Fields("PROCEDURE_SCHEMA").Value) OrElse rsSchema.Fields("PROCEDURE_SCHEMA").Value <> "sys" Then
                            If IsDBNull(rsSchema.Fields("PROCEDURE_SCHEMA").Value) Then
                                objComboItem.Label = strProcName
                            Else
                                objComboItem.Label = rsSchema.Fields("PROCEDURE_SCHEMA").Value & "." & strProcName
                            End If
                            Me.cmdProzeduren.Items.Add(objComboItem)
                        End If

                        rsSchema.MoveNext()
                    Next
                    rsSchema.Close()
                    rsSchema = Nothing
                Else
                    ' ########### CSV ##########
                    For lIndex = 0 To cat.Tables.Count - 1
                        Dim objComboItem As RibbonDropDownItem
                        objComboItem = Globals.Factory.GetRibbonFactory.CreateRibbonDropDownItem
                        objComboItem.Label = cat.Tables.Item(lIndex).Name

                        Dim sType As String = cat.Tables.Item(lIndex).[Type]
                        If sType = "TABLE" Then
                            Me.cmdTable.Items.Add(objComboItem)
                        ElseIf sType = "VIEW" Then
                            Me.cmdView.Items.Add(objComboItem)
                        End If
                    Next
                End If

            End If
            'Destroy the catalog.
            cat = Nothing
            ' The local connection is closed as soon as the lists are filled; reads later open the
            ' shared cn with the same kind of connection string.
            cnNew.Close()
            f.Close()
        Catch objException As Exception

            ' The message language follows Sprache; the connection is closed only if Open
            ' succeeded, and the busy form is closed in every case.
            Select Case Sprache
                Case "DE", "de-DE", "1031" '### DEUTSCHE SPRACHE ###
                    MsgBox("Die Datenbank konnte nicht geöffnet werden!" + vbCrLf + objException.Message, MsgBoxStyle.Critical, "Hinweis")
                Case Else '### ENGLISCHE SPRACHE ###
                    MsgBox("Could not open Database" + vbCrLf + objException.Message, MsgBoxStyle.Critical, "Note")
            End Select
            If cnNew.State = 1 Then cnNew.Close()
            f.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Runs DatenbankInhalt with an empty string, so the lists come from the DSN now in
    ''' cmdODBC.Text.
    ''' </summary>
    Private Sub cmdODBC_TextChanged(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles cmdODBC.TextChanged
        ' A chosen DSN replaces a .udl file opened before, for the lists and for the reads.
        Connect = ""
        Call DatenbankInhalt("")
    End Sub

    ''' <summary>
    ''' The other two lists are cleared so that, when btnShow runs, only this one holds text. SQL
    ''' gets the bare object name, which ADO accepts as source text in rs.Open; with chkUpdate on,
    ''' the rows are read at once.
    ''' </summary>
    Private Sub cmdTable_TextChanged(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles cmdTable.TextChanged
        If Not IsNothing(cmdView.Text) Then
            cmdView.Text = ""
        End If
        If Not IsNothing(cmdProzeduren.Text) Then
            cmdProzeduren.Text = ""
        End If
        SQL = cmdTable.Text
        If chkUpdate.Checked Then
            DatenInhaltAnzeigen(SQL)
        End If
    End Sub
    ''' <summary>
    ''' Same as cmdTable_TextChanged, but the view's name is stored and the table and procedure
    ''' lists are cleared.
    ''' </summary>
    Private Sub cmdView_TextChanged(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles cmdView.TextChanged
        If Not IsNothing(cmdTable.Text) Then
            cmdTable.Text = ""
        End If
        If Not IsNothing(cmdProzeduren.Text) Then
            cmdProzeduren.Text = ""
        End If
        SQL = cmdView.Text
        If chkUpdate.Checked Then
            DatenInhaltAnzeigen(SQL)
        End If
    End Sub
    ''' <summary>
    ''' sInhalt goes straight to rs.Open as the source: a table or view name, "Execute" plus a
    ''' procedure name, or SQL from frmSQL. The rows start in row 1, or in row 2 when headings are
    ''' on. Excel settings changed here are restored at the end of the block or in the Catch.
    ''' </summary>
    Private Sub DatenInhaltAnzeigen(ByVal sInhalt As String)
        Dim lIndex As Long = 0
        ' Holds the column for AutoFilter; it stays 1 unless headings are written.
        Dim cBuchstabe As Long = 1
        Dim f As New frmData
        Try
            With cn
                If .State = 1 Then
                    .Close()
                End If
                ' Connect is set by btnFile and cleared by DSNAnzeigen and by choosing a DSN. While
                ' it holds a path, every read uses the UDL file and ignores cmdODBC.
                If Connect = "" Then
                    .ConnectionString = "DSN=" & cmdODBC.Text
                Else
                    .ConnectionString = "FILE NAME=" & Connect & ";"
                End If
                .CommandTimeout = 30
                .CursorLocation = ADODB.CursorLocationEnum.adUseClient
                ' The connection opens before the form shows. An error here goes to the messages
                ' below.
                .Open()
                ' The busy form appears only after a successful Open, so a failed connection never
                ' shows it.
                f.Show()
                f.TopMost = True
            End With
            ' State 1 is adStateOpen; no query runs unless Open succeeded.
            If cn.State = 1 Then
                If DemoVersion = True Then
                    ' In demo mode the provider returns at most maxRecords rows; otherwise
                    ' MaxRecords keeps whatever value it already has.
                    rs.MaxRecords = maxRecords
                End If
                ' Read-only with an unspecified cursor type, because the rows are only copied to
                ' the sheet.
                rs.Open(sInhalt, cn, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockReadOnly)
                ' An empty result leaves the sheet as it is and only shows a message.
                If rs.EOF = False Then
                    With Globals.ThisAddIn.Application.ActiveWorkbook
                        Dim ws As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet

                        ' Screen updating is turned off only when "show directly" is off; with it
                        ' on, the user watches the rows arrive.
                        If chkUpdate.Checked = False Then 'Redraw
                            .Application.ScreenUpdating = False
                        End If
                        ' Manual calculation during the copy avoids recalculating per cell. It is
                        ' set back to automatic at the end of this block, or on an error below.
                        .Application.Calculation = XlCalculation.xlCalculationManual
                        .Application.Cursor = Excel.XlMousePointer.xlWait

                        '###### BISHERIGE INHALT L00SCHEN ########
                        ws.UsedRange.EntireRow.Delete()
                        ' Clears any existing filter so a new one can be set on the fresh data.
                        ws.AutoFilterMode = False

                        ' ###### ÜBERSCHRIFT AKTUALISIEREN ###########
                        If chkBeschriftung.Checked = True Then
                            ' lIndex = 1 moves the data to row 2 below the headings; without
                            ' headings it stays 0 and the data starts in row 1. With 5 fields,
                            ' cBuchstabe ends at 5.
                            lIndex = 1
                            For iSpalte As Integer = 0 To rs.Fields.Count - 1
                                ws.Cells(1, iSpalte + 1) = rs.Fields(iSpalte).Name
                                cBuchstabe = iSpalte + 1
                            Next
                        End If

                        ' ###### DATENBLOCK ÜBERTRAGEN ############
                        ws.Cells(lIndex + 1, 1).CopyFromRecordset(rs)

                        ' ############ DEMOVERSION - MAXRECORDS ÜBERSCHREITEN??? ##############
                        If DemoVersion = True Then 'Demoversion
                            ' With maxRecords = 100 and headings, the data fills rows 2 to 101 and
                            ' the marker goes in row 103; without headings, the data fills rows 1
                            ' to 100 and the marker is still in row 103.
                            ws.Cells(maxRecords + 3, 1) = "Demo-Version"
                        End If

                        If chkUpdate.Checked = False Then 'Redraw
                            .Application.ScreenUpdating = True
                        End If

                        If chkAutoFilter.Checked Then
                            ' The filter is anchored in row 1, where the headings are, and Excel
                            ' extends it over the adjoining block of data.
                            ws.Cells(1, cBuchstabe).AutoFilter()
                        End If
                        ' AutoFit runs after the copy, so the widths and heights follow the new
                        ' content.
                        If chkBreite.Checked Then
                            ws.Columns.AutoFit()
                            ws.Rows.AutoFit()
                        End If
                        .Application.Calculation = XlCalculation.xlCalculationAutomatic
                        .Application.Cursor = Excel.XlMousePointer.xlDefault

                    End With
                Else 'If rs.EOF = False Then
                    Select Case Sprache
                        Case "DE", "de-DE", "1031" '### DEUTSCHE SPRACHE ###
                            MsgBox("Es wurden keine Datensätze geliefert!", MsgBoxStyle.Exclamation, "JaltaRa Entwicklung")
                        Case Else '### ENGLISCHE SPRACHE ###
                            MsgBox("No datarecord inside", MsgBoxStyle.Critical, "Note")
                    End Select
                End If
                ' Closed on both the data and empty paths, so the next rs.Open finds the recordset
                ' closed.
                rs.Close()
            End If
            f.Close()
        Catch objException As Exception

            ' The Try may have left screen updating off, manual calculation and the wait cursor in
            ' place, so all three are reset here whichever step failed.
            Select Case Sprache
                Case "DE", "de-DE", "1031" '### DEUTSCHE SPRACHE ###
                    MsgBox("Fehler mein Lesen der Daten" + vbCrLf + objException.Message, MsgBoxStyle.Exclamation, "JaltaRa Entwicklung")
                Case Else '### ENGLISCHE SPRACHE ###
                    MsgBox("Error reading", MsgBoxStyle.Critical, "Note")
            End Select
            With Globals.ThisAddIn.Application
                .ScreenUpdating = True
                .Calculation = XlCalculation.xlCalculationAutomatic
                .Cursor = Excel.XlMousePointer.xlDefault
            End With
            ' Closed only when open, because the failure may have happened before rs.Open.
            If rs.State = 1 Then rs.Close()
            f.Close()
        End Try
    End Sub

    ''' <summary>
    ''' The TextChanged handlers clear the other two lists, so normally only one branch runs. A
    ''' procedure gets an "Execute " prefix, so "dbo.GetOrders" becomes "Execute dbo.GetOrders";
    ''' tables and views pass their bare names.
    ''' </summary>
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnShow.Click

        If cmdTable.Text = "" And cmdView.Text = "" And cmdProzeduren.Text = "" Then
            Select Case Sprache
                Case "DE", "de-DE", "1031" '### DEUTSCHE SPRACHE ###
                    MsgBox("Bitte eine Tabelle, Abfrage oder Prozedure auswählen", MsgBoxStyle.Exclamation, "JaltaRa Entwicklung")
                Case Else '### ENGLISCHE SPRACHE ###
                    MsgBox("Please select Table, View or Procedure before", MsgBoxStyle.Critical, "Note")
            End Select
        Else
            If cmdTable.Text <> "" Then
                DatenInhaltAnzeigen(cmdTable.Text)
            End If
            If cmdView.Text <> "" Then
                DatenInhaltAnzeigen(cmdView.Text)
            End If
            If cmdProzeduren.Text <> "" Then
                DatenInhaltAnzeigen("Execute " & cmdProzeduren.Text)
            End If
        End If
    End Sub
#End Region

#Region "JaltaRa Entwicklung - Button"
    ''' <summary>
    ''' Opens the publisher's web page in the default browser through the shell.
    ''' </summary>
    Private Sub btnVisit_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnVisit.Click
        Process.Start("http://www.vendor-site.example")
    End Sub
    ''' <summary>
    ''' After the modal purchase form closes, the button is hidden only if My.Settings.DemoVersion
    ''' is no longer True; the shared DemoVersion value is not changed here.
    ''' </summary>
    Private Sub btnDemo_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnDemo.Click
        Dim frm As New frmKaufen
        frm.ShowDialog()
        If My.Settings.DemoVersion <> True Then
            btnDemo.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' frmSQL runs modally; afterwards the shared SQL value, which the list handlers also write,
    ''' decides whether anything runs. The whole sheet is cleared, including formats, before
    ''' DatenInhaltAnzeigen deletes the used rows again and writes the new data.
    ''' </summary>
    Private Sub btnSQL_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnSQL.Click
        Dim frm As New frmSQL
        frm.ShowDialog()
        If SQL <> "" Then
            Dim ws As Excel.Worksheet = Globals.ThisAddIn.Application.ActiveSheet

            ' ##### BISHERIGER INHALT LöSCHEN ########
            ws.Cells.Clear()

            ' ###### DATENINHALT AKTUALISIEREN #######
            DatenInhaltAnzeigen(SQL)
            ws = Nothing
        End If
    End Sub
    ''' <summary>
    ''' Connect is set before cmdODBC is cleared, so DatenbankInhalt and every later read go through
    ''' the chosen .udl file until a DSN is chosen or the list is read again.
    ''' </summary>
    Private Sub btnFile_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles btnFile.Click

        Dim dlg As New Windows.Forms.OpenFileDialog

        With dlg
            .Filter = "OLE DB Service|*.udl"
            ' The dialog starts in the process's current directory.
            .InitialDirectory = Environment.CurrentDirectory()
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Connect = .FileName
                cmdODBC.Text = ""
                Call DatenbankInhalt(Connect)
            End If
        End With
    End Sub
    ''' <summary>
    ''' SQL gets the bare procedure name without the "Execute " prefix that btnShow adds, so with
    ''' chkUpdate on, the name alone is passed to rs.Open.
    ''' </summary>
    Private Sub cmdProzeduren_TextChanged(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles cmdProzeduren.TextChanged
        If Not IsNothing(cmdTable.Text) Then
            cmdTable.Text = ""
        End If
        If Not IsNothing(cmdView.Text) Then
            cmdView.Text = ""
        End If
        SQL = cmdProzeduren.Text
        If chkUpdate.Checked Then
            DatenInhaltAnzeigen(SQL)
        End If
    End Sub
    ''' <summary>
    ''' Unchecking headings also unchecks AutoFilter, because the filter is set in row 1, which
    ''' holds data when there are no headings.
    ''' </summary>
    Private Sub chkBeschriftung_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles chkBeschriftung.Click
        If chkBeschriftung.Checked = False Then
            chkAutoFilter.Checked = False
        End If
    End Sub
    ''' <summary>
    ''' The chosen item's Label is passed on as the language code, so only labels equal to "DE",
    ''' "de-DE" or "1031" give German; the data controls are disabled again by SpracheEinstellung.
    ''' </summary>
    Private Sub cmbLanguage_Click(ByVal sender As System.Object, ByVal e As Microsoft.Office.Tools.Ribbon.RibbonControlEventArgs) Handles cmbLanguage.Click
        cmbLanguage.Image = cmbLanguage.SelectedItem.Image
        SpracheEinstellung(cmbLanguage.SelectedItem.Label)
    End Sub

#End Region

End Class
