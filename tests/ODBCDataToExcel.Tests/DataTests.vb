' Jobs 4 to 7: choosing a data source or a .udl file, choosing a table or view, and showing its data.
Imports System.Data.Odbc
Imports Microsoft.Office.Interop.Excel

<Collection("Add-in")>
Public Class DataTests

    ''' <summary>
    ''' Sorted so the comparison holds whatever order the add-in filled the list in.
    ''' </summary>
    Private Shared Function Labels(items As List(Of Microsoft.Office.Tools.Ribbon.RibbonDropDownItem)) As String()
        Return items.Select(Function(i) i.Label).OrderBy(Function(l) l).ToArray()
    End Function

    ''' <summary>Opens the file through "Öffnen" and the file dialog, as a user does.</summary>
    Private Shared Function OpenUdl(initString As String) As List(Of String)
        ' Written in UTF-16 with the [oledb] header and comment line of a .udl file, so the third
        ' line carries the init string.
        Dim path = IO.Path.Combine(Folder, "quelle.udl")
        IO.File.WriteAllText(path, "[oledb]" & vbCrLf & "; Everything after this line is an OLE DB initstring" & vbCrLf & initString & vbCrLf, Text.Encoding.Unicode)
        Return Answering(AddressOf Ribbon.btnFile.PerformClick,
                         Sub(dialog)
                             ' Breadth-first walk of nested controls; an index loop is needed
                             ' because the list grows while it is read, which For Each would not
                             ' allow, and it stops once the index reaches the end.
                             Dim all As New List(Of Control) From {dialog}
                             For i As Integer = 0 To Integer.MaxValue
                                 If i >= all.Count Then Exit For
                                 all.AddRange(all(i).Controls.Cast(Of Control)())
                             Next
                             ' The first editable (DropDown) combo box in the walk takes the full
                             ' path; drop-down-list boxes are passed over.
                             all.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                             dialog.AcceptButton.PerformClick()
                         End Sub)
    End Function

    Private Shared Sub Show(Optional headings As Boolean = True)
        ' Setting Checked raises no event, so the value only counts when the Show button's handler
        ' reads it.
        Ribbon.chkBeschriftung.Checked = headings
        Ribbon.btnShow.PerformClick()
    End Sub

    <Fact>
    Public Sub ChooseDsn_ListsTablesViewsAndProcedures()
        ChooseTestDsn()
        ' Choosing the test DSN leaves sConnectionString as just "DSN=" plus its name.
        Assert.Equal({"Kunden", "Leer"}, Labels(Ribbon.cmdTable.Items))
        Assert.Equal({"Berliner"}, Labels(Ribbon.cmdView.Items))
        Assert.Empty(Ribbon.cmdProzeduren.Items)
        Assert.Equal("DSN=" & Dsn, sConnectionString)

        ' MariaDB's driver gives its procedures no schema.
        StartMariaDb()
        ' Setting Text alone raises no event; PerformTextChanged makes the add-in reload the
        ' lists, and Answering gives back no texts.
        Ribbon.cmdODBC.Text = MariaDsn
        Assert.Empty(Answering(AddressOf Ribbon.cmdODBC.PerformTextChanged))
        Assert.Equal({"Monatsabschluss"}, Labels(Ribbon.cmdProzeduren.Items))
    End Sub

    <Fact>
    Public Sub ChooseSource_ThatCannotOpen_GivesTheCouldNotOpenMessage()
        UseLanguage("DE")
        Ribbon.cmdODBC.Text = "GibtEsNicht"
        Dim texts = Answering(AddressOf Ribbon.cmdODBC.PerformTextChanged)
        Assert.StartsWith("Die Datenbank konnte nicht geöffnet werden!", Assert.Single(texts))
        Assert.Empty(Ribbon.cmdTable.Items)

        UseLanguage("GB")
        ' Opening a file whose provider cannot be found gives the English message with the
        ' provider error on its second line.
        texts = OpenUdl("Provider=SQLOLEDB.1;Integrated Security=SSPI;Data Source=server")
        Assert.Equal("Could not open Database" & vbCrLf & "Provider cannot be found. It may not be properly installed.", Assert.Single(texts))
        Ribbon.btnReading.PerformClick()
    End Sub

    <Fact>
    Public Sub OpenUdl_ListsTheTablesAndLaterReadsUseTheFileUntilADsnIsChosen()
        ChooseTestDsn()
        Dim lager = IO.Path.Combine(Folder, "lager.db")
        Using connection As New OdbcConnection("Driver=SQLite3;Database=" & lager)
            connection.Open()
            For Each statement In {"CREATE TABLE Lager (artikel TEXT)", "INSERT INTO Lager VALUES ('Schraube')", "CREATE VIEW Schrauben AS SELECT * FROM Lager"}
                ' Call is needed for a Visual Basic statement to begin with New.
                Call New OdbcCommand(statement, connection).ExecuteNonQuery()
            Next
        End Using
        Try
            ' The ODBC string sits inside Extended Properties in doubled quotes, as it has
            ' semicolons of its own; the cleared ODBC box shows the file, not a DSN, is now the
            ' source.
            Assert.Empty(OpenUdl("Provider=MSDASQL.1;Persist Security Info=False;Extended Properties=""Driver=SQLite3;Database=" & lager & """"))
            Assert.Equal("", Ribbon.cmdODBC.Text)
            Assert.Equal({"Lager"}, Labels(Ribbon.cmdTable.Items))
            Assert.Equal({"Schrauben"}, Labels(Ribbon.cmdView.Items))

            Ribbon.cmdView.Text = "Schrauben"
            ' Headings fill row 1 by default, so the single row lands in row 2.
            Assert.Empty(Answering(Sub() Show()))
            Assert.Equal("Schraube", Cell(2, 1))

            ' Choosing the DSN again replaces the file, so Kunden, absent from lager.db, can be
            ' read.
            ChooseTestDsn()
            Ribbon.cmdTable.Text = "Kunden"
            Assert.Empty(Answering(Sub() Show()))
            Assert.Equal("Kunde 1", Cell(2, 2))
        Finally
            ' In Finally so the click happens even when an assertion above fails.
            Ribbon.btnReading.PerformClick()
        End Try
    End Sub

    <Fact>
    Public Sub ChooseView_EmptiesTheOtherBoxesAndWithDirectShowShowsItAtOnce()
        ChooseTestDsn()
        Ribbon.chkBeschriftung.Checked = True
        ' With chkUpdate ticked, choosing a table reads at once, so no Show click comes before the
        ' cell check.
        Ribbon.chkUpdate.Checked = True
        Ribbon.cmdTable.Text = "Kunden"
        Ribbon.cmdTable.PerformTextChanged()
        Assert.Equal("Kunde 1", Cell(2, 2))

        Ribbon.cmdView.Text = "Berliner"
        Ribbon.cmdView.PerformTextChanged()
        ' Unticked after the view's event so later choices on the shared ribbon do not read at
        ' once.
        Ribbon.chkUpdate.Checked = False
        Assert.Equal("", Ribbon.cmdTable.Text)
        Assert.Equal("Berliner", SQL)
        ' Range(2, 10) gives rows 2 to 11; all hold Berlin in column 3, which Distinct collapses
        ' to one value.
        Assert.Equal({"Berlin"}, Enumerable.Range(2, 10).Select(Function(r) Cell(r, 3)).Distinct())
    End Sub

    <Fact>
    Public Sub ShowData_WritesHeadingsAndTheDemoCapWithAutofilterAndAutofit()
        ChooseTestDsn()
        Ribbon.cmdTable.Text = "Kunden"
        Ribbon.chkAutoFilter.Checked = True
        Ribbon.chkBreite.Checked = True
        Show()
        ' Row 1 has the column names and rows 2 to 21 the 20 rows the demo allows, so id 20 is in
        ' row 21, row 22 is empty and the note is in row 23.
        Assert.Equal({"id", "name", "ort"}, {Cell(1, 1), Cell(1, 2), Cell(1, 3)})
        Assert.Equal(20, Convert.ToInt32(Cell(21, 1)))
        Assert.Null(Cell(22, 1))
        Assert.Equal("Demo-Version", Cell(23, 1))
        Assert.True(Sheet.AutoFilterMode)
        Assert.Equal(1, Sheet.AutoFilterRow)
        Assert.Equal(9, Sheet.ColumnWidths(2))
        Ribbon.chkAutoFilter.Checked = False
        Ribbon.chkBreite.Checked = False
    End Sub

    <Fact>
    Public Sub ShowData_WithoutHeadings_StartsInRowOneAndKeepsTheNoteInRow23()
        ChooseTestDsn()
        Ribbon.cmdTable.Text = "Kunden"
        Show(headings:=False)
        ' Without headings the 20 rows fill rows 1 to 20, yet the note stays at row 23 rather than
        ' following the data.
        Assert.Equal(1, Convert.ToInt32(Cell(1, 1)))
        Assert.Equal(20, Convert.ToInt32(Cell(20, 1)))
        Assert.Null(Cell(21, 1))
        Assert.Equal("Demo-Version", Cell(23, 1))
    End Sub

    <Fact>
    Public Sub ShowData_MessagesForNothingChosenNoRowsAndReadErrors()
        ChooseTestDsn()
        Assert.Equal({"Bitte eine Tabelle, Abfrage oder Prozedure auswählen"}, Answering(Sub() Show()))

        Ribbon.cmdTable.Text = "Leer"
        Assert.Equal({"Es wurden keine Datensätze geliefert!"}, Answering(Sub() Show()))

        Ribbon.cmdTable.Text = ""
        ' The test DSN lists no procedures, but a typed name is still tried; the read fails and
        ' nothing reaches A1.
        Ribbon.cmdProzeduren.Text = "Monatsabschluss"
        Assert.StartsWith("Fehler mein Lesen der Daten" & vbCrLf, Assert.Single(Answering(Sub() Show())))
        Assert.Null(Cell(1, 1))

        ' Excel can't copy a picture field: the read fails halfway, and Excel and the next read are as before.
        StartMariaDb()
        ' Only Text is set, with no TextChanged, yet Bilder is read from MariaDB: showing data
        ' takes its source from the box's current text.
        Ribbon.cmdODBC.Text = MariaDsn
        Ribbon.cmdProzeduren.Text = ""
        Ribbon.cmdTable.Text = "Bilder"
        Assert.StartsWith("Fehler mein Lesen der Daten" & vbCrLf, Assert.Single(Answering(Sub() Show())))
        ' Screen updating, automatic calculation and the default cursor are back after the failed
        ' read.
        Assert.True(Host.Application.ScreenUpdating)
        Assert.Equal(XlCalculation.xlCalculationAutomatic, Host.Application.Calculation)
        Assert.Equal(XlMousePointer.xlDefault, Host.Application.Cursor)
        Ribbon.cmdODBC.Text = Dsn
        Ribbon.cmdTable.Text = "Kunden"
        Assert.Empty(Answering(Sub() Show()))
        Assert.Equal("Kunde 1", Cell(2, 2))

        ' Again only Text changes, so the bad name fails at the read rather than on choosing.
        Ribbon.cmdODBC.Text = "GibtEsNicht"
        Assert.StartsWith("Fehler mein Lesen der Daten" & vbCrLf, Assert.Single(Answering(Sub() Show())))
    End Sub
End Class
