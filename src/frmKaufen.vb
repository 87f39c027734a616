''' <summary>
''' Collects a serial number, checks it through SerienNummerPruefen, and switches off the demo flag
''' when it passes. On load, Aufruf puts the demo flag back on, sets German or English captions from
''' Sprache and fills in any serial number already stored in the registry. The OK button stores a
''' valid number in the registry and saves settings. The other button offers a payment page in the
''' browser.
''' </summary>
Public Class frmKaufen

    ''' <summary>
    ''' The demo flag is set on every time this runs, so the form always starts in demo state until
    ''' a check succeeds.
    ''' </summary>
    Sub Aufruf()

        My.Settings.DemoVersion = True

        ' Only "DE", "de-DE" or "1031" choose German; any other value of Sprache falls through to
        ' English.
        Select Case Sprache
            Case "DE", "de-DE", "1031"
                lbl.Text = "Bitte tragen Sie die Serienummer " & vbNewLine & "in das untere Feld und klicken auf Prüfung"
                Me.Text = "Lizenzprüfung"
                btnOK.Text = "Prüfung"
            Case Else
                btnOK.Text = "Check"
                lbl.Text = "Please enter the seriel number " & vbNewLine & "and choose check."
                Me.Text = "License check"
        End Select

        ' With Nothing as the default, a missing value gives Nothing, which the next line turns
        ' into an empty box.
        Dim Seriell = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\lorraRo", "Seriel", Nothing)
        txtSeriennummer.Text = If(Seriell Is Nothing, "", Seriell.ToString)

    End Sub

    Private Sub btnPaypal_Click(sender As Object, e As EventArgs) Handles btnPaypal.Click

        Select Case Sprache
            Case "DE", "de-DE", "1031"
                Dim Anfrage = MsgBox("Verkaufsabwicklung über PayPal durchführen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Hinweis")

                ' The browser opens only on Yes; No does nothing.
                If Anfrage = MsgBoxResult.Yes Then
                    System.Diagnostics.Process.Start("https://www.paypal.com/cgi-bin/webscr?cmd=_s-xclick&hosted_button_id=YOUR_HOSTED_BUTTON_ID")
                End If
            Case Else
                Dim Anfrage = MsgBox("Sales processing using PayPal?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Hinweis")

                If Anfrage = MsgBoxResult.Yes Then
                    System.Diagnostics.Process.Start("https://www.paypal.com/cgi-bin/webscr?cmd=_s-xclick&hosted_button_id=YOUR_HOSTED_BUTTON_ID")
                End If
        End Select

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        ' An empty box never reaches the check and only shows a prompt.
        If txtSeriennummer.Text <> "" Then

            If SerienNummerPruefen(txtSeriennummer.Text.ToString) Then
                ' The subkey is created, or opened if present, before the value is written.
                My.Computer.Registry.CurrentUser.CreateSubKey("SOFTWARE\lorraRo", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\lorraRo", "Seriel", txtSeriennummer.Text.ToString)
                ' Save persists the cleared flag so later starts see it.
                My.Settings.DemoVersion = False
                My.Settings.Save()
                Me.Close()
            Else
                Select Case Sprache
                    Case "DE", "de-DE", "1031"
                        MsgBox("Die Seriennummer ist ungültig!", MsgBoxStyle.Critical, "Hinweis")
                    Case Else
                        MsgBox("The serielnumber isn't correct!", MsgBoxStyle.Critical, "Note")
                End Select
                ' The flag is reset on failure but not saved here.
                My.Settings.DemoVersion = True
            End If

        Else

            Select Case Sprache
                Case "DE", "de-DE", "1031"
                    MsgBox("Bitte tragen Sie die Seriennummer ein!", MsgBoxStyle.Information, "Hinweis")
                Case Else
                    MsgBox("Please insert seriel number!", MsgBoxStyle.Information, "Note")
            End Select

        End If


    End Sub

    Private Sub frmKaufen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Captions and the stored serial are refreshed on each load.
        Call Aufruf()
    End Sub
End Class
