' Jobs 8, 9, 3 and 12: the SQL dialog, the buy dialog, adding a data source and the vendor page.
Imports Microsoft.Win32

<Collection("Add-in")>
Public Class DialogTests

    Private Shared Sub ChooseKunden()
        ChooseTestDsn()
        Ribbon.chkBeschriftung.Checked = True
        Ribbon.cmdTable.Text = "Kunden"
        Ribbon.cmdTable.PerformTextChanged()
    End Sub

    <Fact>
    Public Sub Sql_OpensOnTheSourceRebuildsFromTickedColumnsAndWritesTheRows()
        ChooseKunden()
        ' Values are copied out inside the handler while the dialog is open, then checked after
        ' Answering returns.
        Dim opened = "", columns As String() = Nothing, rows = 0, rebuilt = ""
        Dim texts = Answering(AddressOf Ribbon.btnSQL.PerformClick,
                              Sub(f)
                                  Dim dialog = CType(f, frmSQL)
                                  opened = dialog.txtSQL.Text
                                  columns = dialog.chkRecord.Items.Cast(Of String)().ToArray()
                                  rows = dialog.DBGrid.Rows.Count
                                  ' The query text is read after index 2 (name) is both ticked and
                                  ' selected.
                                  dialog.chkRecord.SetItemChecked(2, True)
                                  dialog.chkRecord.SelectedIndex = 2
                                  rebuilt = dialog.txtSQL.Text
                                  dialog.btnOK.PerformClick()
                              End Sub)
        Assert.Empty(texts)
        Assert.Equal("Select * from Kunden", opened)
        Assert.Equal({"*", "id", "name", "ort"}, columns)
        ' The preview grid holds 25 rows, more than the 20 later written to the sheet.
        Assert.Equal(25, rows)
        Assert.Equal("Select name FROM Kunden", rebuilt)
        ' Only name was chosen: its heading in A1, Kunde 1 to Kunde 20 in rows 2 to 21, B1 empty
        ' and the note in row 23.
        Assert.Equal({"name", "Kunde 1", "Kunde 20", Nothing, "Demo-Version"}, {Cell(1, 1), Cell(2, 1), Cell(21, 1), Cell(1, 2), Cell(23, 1)})

        ' Opened again on that query, a ticked column keeps its source.
        Answering(AddressOf Ribbon.btnSQL.PerformClick,
                  Sub(f)
                      Dim dialog = CType(f, frmSQL)
                      dialog.chkRecord.SetItemChecked(1, True)
                      dialog.chkRecord.SelectedIndex = 1
                      rebuilt = dialog.txtSQL.Text
                      dialog.Close()
                  End Sub)
        Assert.Equal("Select name FROM Kunden", rebuilt)
    End Sub

    <Fact>
    Public Sub Sql_MessagesForNoConnectionBrokenPreviewAndOkWithoutSelect()
        ChooseKunden()
        ' Only sConnectionString is broken, not the ribbon box, so the failure shows the SQL
        ' dialog connects through it; the handler closes any form that still opens.
        sConnectionString = "DSN=GibtEsNicht"
        Assert.Equal({"Fehler bei der Verbindung zur Datenbank"}, Answering(AddressOf Ribbon.btnSQL.PerformClick, Sub(f) f.Close()))

        ' Chosen again to restore a working connection string.
        ChooseKunden()
        Dim preview As List(Of String) = Nothing, ok As List(Of String) = Nothing
        Answering(AddressOf Ribbon.btnSQL.PerformClick,
                  Sub(f)
                      Dim dialog = CType(f, frmSQL)
                      dialog.txtSQL.Text = "Select * fron Kunden"
                      ' A nested Answering keeps each button's texts apart from those of the outer
                      ' call.
                      preview = Answering(AddressOf dialog.btnVorschau.PerformClick)
                      dialog.txtSQL.Text = "Delete from Kunden"
                      ok = Answering(AddressOf dialog.btnOK.PerformClick)
                  End Sub)
        Assert.Equal({"Falsche Syntax in Select"}, preview)
        Assert.Equal({"Es werden nur Auswahlabfragen (Select) unterstützt."}, ok)
        ' The refused OK leaves the query at Kunden and Kunde 1 in the sheet.
        Assert.Equal("Kunden", SQL)
        Assert.Equal("Kunde 1", Cell(2, 2))
    End Sub

    <Fact>
    Public Sub Buy_ShowsTheSavedSerialAsksBeforePayPalAndRefusesAWrongSerial()
        UseLanguage("DE")
        ' The serial saved under the value name Seriel is expected back in the dialog's field on
        ' opening.
        Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\lorraRo", "Seriel", "ABC-123")
        Dim shown As String() = Nothing, paypal As List(Of String) = Nothing, wrong As List(Of String) = Nothing
        Dim stillOpen = False
        Answering(AddressOf Ribbon.btnDemo.PerformClick,
                  Sub(f)
                      Dim buy = CType(f, frmKaufen)
                      shown = {buy.Text, buy.btnOK.Text, buy.txtSeriennummer.Text}
                      ' Answered No, so the PayPal step stops at its question.
                      paypal = Answering(AddressOf buy.btnPaypal.PerformClick, answer:=DialogResult.No)
                      ' ABC-123 is refused; the dialog stays open and demo mode and the demo
                      ' button remain.
                      wrong = Answering(AddressOf buy.btnOK.PerformClick)
                      stillOpen = buy.Visible
                      buy.Close()
                  End Sub)
        Assert.Equal({"Lizenzprüfung", "Prüfung", "ABC-123"}, shown)
        Assert.Equal({"Verkaufsabwicklung über PayPal durchführen?"}, paypal)
        Assert.Equal({"Die Seriennummer ist ungültig!"}, wrong)
        Assert.True(stillOpen)
        Assert.True(My.MySettings.Default.DemoVersion)
        Assert.True(Ribbon.btnDemo.Visible)
    End Sub

    <Fact>
    Public Sub Buy_CheckWithAnEmptyField_AsksForTheSerialAndKeepsDemoMode()
        UseLanguage("GB")
        Dim label = "", empty As List(Of String) = Nothing
        Answering(AddressOf Ribbon.btnDemo.PerformClick,
                  Sub(f)
                      Dim buy = CType(f, frmKaufen)
                      label = buy.lbl.Text
                      ' Emptied so the check meets a blank field, which asks for a serial instead
                      ' of calling it invalid.
                      buy.txtSeriennummer.Text = ""
                      empty = Answering(AddressOf buy.btnOK.PerformClick)
                      buy.Close()
                  End Sub)
        Assert.StartsWith("Please enter the seriel number", label)
        Assert.Equal({"Please insert seriel number!"}, empty)
        Assert.True(My.MySettings.Default.DemoVersion)
        Assert.True(Ribbon.btnDemo.Visible)
    End Sub

    <Fact>
    Public Sub AddDataSource_StartsTheOdbcAdministratorWithoutWaiting()
        Dim bin = IO.Path.Combine(Folder, "bin")
        Dim recorded = IO.Path.Combine(bin, "arguments")
        IO.Directory.CreateDirectory(bin)
        ' The fake RunDll32.exe waits a second before recording its arguments, so a missing file
        ' right after the click shows the add-in did not wait for it.
        IO.File.WriteAllText(IO.Path.Combine(bin, "RunDll32.exe"), "#!/bin/sh" & vbLf & "sleep 1; echo ""$@"" > """ & recorded & """" & vbLf)
        ' chmod marks the script executable, which writing the file does not.
        Process.Start("chmod", "+x " & IO.Path.Combine(bin, "RunDll32.exe")).WaitForExit()
        Dim path = Environment.GetEnvironmentVariable("PATH")
        ' Put first on PATH, colon-separated as on Unix, so RunDll32.exe resolves to the script.
        Environment.SetEnvironmentVariable("PATH", bin & ":" & path)
        Try
            Ribbon.btnNew.PerformClick()
            Assert.False(IO.File.Exists(recorded))
            Dim waited = Stopwatch.StartNew()
            ' AndAlso binds tighter than OrElse: the loop ends once the file has content, or after
            ' 10 seconds; the length check matters because the shell's > creates the file before
            ' echo writes to it.
            Do Until IO.File.Exists(recorded) AndAlso New IO.FileInfo(recorded).Length > 0 OrElse waited.Elapsed.TotalSeconds > 10
                Threading.Thread.Sleep(100)
            Loop
            Assert.Equal("shell32.dll,Control_RunDLL odbccp32.cpl", IO.File.ReadAllText(recorded).Trim())
        Finally
            ' PATH is restored even if an assertion fails.
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
    End Sub

    ''' <summary>Mono 6.8 cannot start a URL (a known fault of it), so here the handler's call to
    ''' Process.Start ends in its exception.</summary>
    <Fact>
    Public Sub Visit_StartsTheVendorPage()
        Dim failure = Assert.Throws(Of ComponentModel.Win32Exception)(AddressOf Ribbon.btnVisit.PerformClick)
        ' The trace naming btnVisit_Click shows the exception came from inside the add-in's
        ' handler, so the click reached it.
        Assert.Contains("btnVisit_Click", failure.StackTrace)
    End Sub
End Class
