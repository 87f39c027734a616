' Lets the user view and edit an ODBC select query, preview its rows in a grid, and hand the query
' back through the shared SQL variable. On load, Aufruf turns SQL into query text, stores the
' source part in sQuelle, fills the grid and lists each result column as a checkable item.
' Checking columns rebuilds the query from sQuelle. The preview button reruns whatever text is in
' the box. OK writes the text back to SQL only if it contains "Select". Sprache picks German or
' English messages.
Imports System.Data.Odbc
Public Class frmSQL
    ''' <summary>
    ''' Holds the text after FROM, or a bare source name; it stays empty until Aufruf sets it.
    ''' </summary>
    Private sQuelle As String = ""
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The test is a case-insensitive substring match, so "select" anywhere in the text passes.
        ' On failure SQL keeps its old value, and the form closes either way.
        If InStr(1, txtSQL.Text, "Select", CompareMethod.Text) > 0 Then
            SQL = txtSQL.Text
        Else
            Select Case Sprache
                Case "DE", "de-DE"
                    MsgBox("Es werden nur Auswahlabfragen (Select) unterstützt.", vbExclamation, "Hinweis")
                Case "1031"
                    MsgBox("Es werden nur Auswahlabfragen (Select) unterstützt.", vbExclamation, "Hinweis")
                Case Else
                    MsgBox("There are only supported queries (Select).", vbExclamation, "Hinweis")
            End Select
        End If
        Me.Close()
    End Sub

    Private Sub frmSQL_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    End Sub

    Private Sub frmSQL_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Aufruf()
    End Sub

    Private Sub Aufruf()
        '******************************************************************
        '-SQL-Anweisung wird von der ODBC-Quelle eingelesen und sichtbar-
        '-gemacht. Alle Spalten der ODBC-Quelle können ausgewählt und in-
        '-seinem File gespeichert wemnden.                               -
        '******************************************************************

        If InStr(1, SQL, "Select", CompareMethod.Text) = 0 Then
            ' Text without "Select" is taken as a source name and wrapped in a full query. Column
            ' picks rebuild the query from sQuelle.
            txtSQL.Text = "Select * from " & SQL
            sQuelle = SQL
        Else
            txtSQL.Text = SQL
            ' A full query keeps what follows its FROM as the source.
            sQuelle = System.Text.RegularExpressions.Regex.Match(SQL, "(?is)\sfrom\s+(.*)").Groups(1).Value
        End If

        Dim dsODBC As DataSet = New System.Data.DataSet
        Try
            ' The adapter opens and closes its own connection from the connection string in
            ' sConnectionString. The table name "Table" must match the grid's DataMember.
            Dim daODBC As OdbcDataAdapter = New OdbcDataAdapter(txtSQL.Text, sConnectionString)
            daODBC.Fill(dsODBC, "Table")
            ' "*" is added first, so checking it together with a column yields "Select *, Name
            ' FROM ...".
            chkRecord.Items.Add("*")
            For lZaehler As Integer = 0 To dsODBC.Tables("Table").Columns.Count - 1
                With chkRecord
                    .Items.Add(dsODBC.Tables("Table").Columns(lZaehler).ToString)
                End With
            Next

            DBGrid.DataSource = dsODBC
            DBGrid.DataMember = "Table"
        Catch ex As Exception
            ' Any exception from building or filling lands here, not only connection faults, and
            ' the grid stays unbound.
            Select Case Sprache
                Case "DE", "de-DE"
                    MsgBox("Fehler bei der Verbindung zur Datenbank", vbExclamation, "Hinweis")
                Case "1031"
                    MsgBox("Fehler bei der Verbindung zur Datenbank", vbExclamation, "Hinweis")
                Case Else
                    MsgBox("Can't connect the Database", vbExclamation, "Hinweis")
            End Select
        End Try
    End Sub
    ''' <summary>
    ''' Every change replaces the whole query text, so hand edits are lost. Anything after FROM,
    ''' such as a WHERE clause, survives because sQuelle holds all of it.
    ''' </summary>
    Private Sub chkRecord_SelectedIndexChanged(sender As Object, e As EventArgs) Handles chkRecord.SelectedIndexChanged

        Dim sSeleAb As String = ""
        For Each item In chkRecord.CheckedItems
            ' Names are joined in checked order. For example, A and B give "A, B, ", and the
            ' trailing two characters are cut below to make "Select A, B FROM src".
            sSeleAb = sSeleAb & item & ", "

        Next


        If Len(sSeleAb) > 0 Then
            sSeleAb = Mid(sSeleAb, 1, Len(sSeleAb) - 2)
            txtSQL.Text = "Select " & sSeleAb & " FROM " & sQuelle
        Else
            ' With nothing checked, the query falls back to all columns.
            txtSQL.Text = "Select * from " & sQuelle
        End If
    End Sub

    ''' <summary>
    ''' A fresh DataSet replaces the grid's data only if Fill succeeds. Any failure shows the syntax
    ''' message and leaves the previous result visible.
    ''' </summary>
    Private Sub btnVorschau_Click(sender As Object, e As EventArgs) Handles btnVorschau.Click
        Dim dsODBC As DataSet = New System.Data.DataSet
        Dim daODBC As OdbcDataAdapter
        Try
            daODBC = New OdbcDataAdapter(txtSQL.Text, sConnectionString)
            daODBC.Fill(dsODBC, "Table")

            DBGrid.DataSource = dsODBC
            DBGrid.DataMember = "Table"

        Catch
            Select Case Sprache
                Case "DE", "de-DE"
                    MsgBox("Falsche Syntax in Select", vbExclamation, "Hinweis")
                Case "1031"
                    MsgBox("Falsche Syntax in Select", vbExclamation, "Hinweis")
                Case Else
                    MsgBox("Wrong syntax in select", vbExclamation, "Hinweis")
            End Select
        End Try

    End Sub
End Class
