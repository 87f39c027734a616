''' <summary>
''' Builds a table of accepted serial numbers and checks an entered number against it.
''' SeriennummerErstellen must run before SerienNummerPruefen, otherwise every slot is Nothing and
''' no number matches; a match turns off the saved DemoVersion setting.
''' </summary>
Module modSeriennummer

    Public Seriennummer(500) As String
    Public cn As ADODB.Connection
    Public rs As ADODB.Recordset
    Public Sprache As String = "DE"
    Public DemoVersion As Boolean = True
    Public SQL As String = ""
    Public Connect As String = ""
    Public maxRecords As Byte = 20
    Public sConnectionString As String = ""

    Public Sub SeriennummerErstellen()
        For x As Integer = 1 To 500
            ' Slot 0 stays empty. For x = 1 every remainder is 0, giving "0ZU-0-X0G-P0KA-XG0C".
            Seriennummer(x) = (560 Mod x) & "ZU-" & (898 Mod x) & "-X" & (858 Mod x) & "G-P" & (8524 Mod x) & "KA-XG" & (5520 Mod x) & "C"
        Next
    End Sub

    Public Function SerienNummerPruefen(ByVal sSerien As String) As Boolean
        Dim i As Integer
        SerienNummerPruefen = False
        For i = LBound(Seriennummer) To UBound(Seriennummer)
            If Seriennummer(i) IsNot Nothing AndAlso Seriennummer(i) = sSerien Then
                SerienNummerPruefen = True
                My.Settings.DemoVersion = False
                Exit For
            End If
        Next i
    End Function

End Module
