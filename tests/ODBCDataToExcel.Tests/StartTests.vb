' Jobs 1, 2, 10 and 11: the ribbon's start, re-reading the data sources, the language and the
' headings rule.
Imports System.Globalization
Imports Microsoft.Win32

''' <summary>
''' Drives the ribbon's start-up through the shared add-in. Each test sets the listed data sources
''' or registry values, reloads the ribbon under a chosen UI culture with LoadUnder, and then checks
''' labels, list items and which controls are enabled. Every class in the Add-in collection shares
''' one loaded add-in and one registry key, so several tests set the list back to Dsn alone before
''' they end.
''' </summary>
<Collection("Add-in")>
Public Class StartTests

    ''' <summary>
    ''' The UI culture is changed only for the load, and Finally puts it back even when PerformLoad
    ''' throws, so later tests run under the thread's own culture.
    ''' </summary>
    Private Shared Sub LoadUnder(culture As String)
        Dim before = Threading.Thread.CurrentThread.CurrentUICulture
        Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo(culture)
        Try
            Ribbon.PerformLoad()
        Finally
            Threading.Thread.CurrentThread.CurrentUICulture = before
        End Try
    End Sub

    <Fact>
    Public Sub Start_LabelsFollowTheUiLanguageAndTheRegistryDsnsAreListed()
        SetDsns(Dsn, "Zweite")
        LoadUnder("de-DE")
        Assert.Equal("Erneut einlesen", Ribbon.btnReading.Label)
        Assert.Equal("Überschrift", Ribbon.chkBeschriftung.Label)
        ' OrderBy on l <> Dsn sorts False before True, so Dsn comes first whatever order the
        ' registry gives; for example {"Zweite", Dsn} becomes {Dsn, "Zweite"}.
        Assert.Equal({Dsn, "Zweite"}, Ribbon.cmdODBC.Items.Select(Function(i) i.Label).OrderBy(Function(l) l <> Dsn))
        ' After a load, the box's text must be the first listed item.
        Assert.Equal(Ribbon.cmdODBC.Items(0).Label, Ribbon.cmdODBC.Text)
        Assert.True(Ribbon.cmdODBC.Enabled AndAlso Ribbon.cmdTable.Enabled AndAlso Ribbon.btnShow.Enabled AndAlso Ribbon.btnSQL.Enabled AndAlso Ribbon.chkBeschriftung.Enabled)

        LoadUnder("en-US")
        Assert.Equal("Reading", Ribbon.btnReading.Label)
        Assert.Equal("Heading", Ribbon.chkBeschriftung.Label)
        Assert.Equal("ODBC Datasource", Ribbon.grpODBC.Label)
    End Sub

    <Fact>
    Public Sub Start_WithoutDsns_LeavesTheDataControlsDisabled()
        ' Called with no arguments, SetDsns deletes every value under DsnKey, so the load finds no
        ' data source.
        SetDsns()
        LoadUnder("de-DE")
        Assert.Empty(Ribbon.cmdODBC.Items)
        Assert.False(Ribbon.cmdODBC.Enabled OrElse Ribbon.cmdTable.Enabled OrElse Ribbon.cmdView.Enabled OrElse Ribbon.btnShow.Enabled OrElse Ribbon.btnSQL.Enabled OrElse Ribbon.chkUpdate.Enabled)
        ' The list is put back so that later tests in the shared collection still see the test
        ' data source.
        SetDsns(Dsn)
    End Sub

    <Fact>
    Public Sub Start_WithAWrongSerial_StaysInDemoMode()
        ' The RegistryValues fixture restores this key's saved values when the collection ends.
        Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\lorraRo", "Seriel", "falsch-123")
        LoadUnder("de-DE")
        Assert.True(Ribbon.btnDemo.Visible)
        Assert.True(DemoVersion)
    End Sub

    <Fact>
    Public Sub Reading_ListsANewDsnAndForgetsTheUdlFile()
        SetDsns(Dsn)
        LoadUnder("de-DE")
        ' A UDL path is set first so that the test can see Reading clear it.
        Connect = IO.Path.Combine(Folder, "chosen.udl")
        Registry.SetValue("HKEY_CURRENT_USER\" & DsnKey, "Neu", "SQLite3")

        Ribbon.btnReading.PerformClick()

        Assert.Contains("Neu", Ribbon.cmdODBC.Items.Select(Function(i) i.Label))
        Assert.Equal("", Connect)
        SetDsns(Dsn)
    End Sub

    <Fact>
    Public Sub Language_GallerySwitchesTheLabelsAndDisablesTheDataControls()
        LoadUnder("de-DE")
        Ribbon.cmbLanguage.SelectedItem = Ribbon.cmbLanguage.Items.Single(Function(i) i.Label = "GB")
        Ribbon.cmbLanguage.PerformClick()
        Assert.Equal("Reading", Ribbon.btnReading.Label)
        Assert.Equal("Tables", Ribbon.cmdTable.Label)
        Assert.False(Ribbon.cmdODBC.Enabled OrElse Ribbon.cmdTable.Enabled OrElse Ribbon.btnShow.Enabled)

        Ribbon.cmbLanguage.SelectedItem = Ribbon.cmbLanguage.Items.Single(Function(i) i.Label = "DE")
        Ribbon.cmbLanguage.PerformClick()
        Assert.Equal("Erneut einlesen", Ribbon.btnReading.Label)
        Assert.Equal("Sprache", Ribbon.cmbLanguage.Label)
    End Sub

    <Fact>
    Public Sub Headings_UntickingAlsoUnticksTheAutofilter()
        ' Checked is set by hand before each click is performed, so the handler sees the new
        ' state; only unticking the headings clears the autofilter.
        Ribbon.chkAutoFilter.Checked = True
        Ribbon.chkBeschriftung.Checked = True
        Ribbon.chkBeschriftung.PerformClick()
        Assert.True(Ribbon.chkAutoFilter.Checked)

        Ribbon.chkBeschriftung.Checked = False
        Ribbon.chkBeschriftung.PerformClick()
        Assert.False(Ribbon.chkAutoFilter.Checked)
    End Sub
End Class
