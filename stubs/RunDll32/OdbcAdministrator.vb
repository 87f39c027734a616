' Stand-in for Windows' ODBC administrator (host program: plain stand-in, see README), which the add-in
' starts as "RunDll32.exe shell32.dll,Control_RunDLL odbccp32.cpl" (the script RunDll32.exe). It adds one user data source with
' one of unixODBC's installed drivers: written through unixODBC's installer library where unixODBC
' reads user DSNs (the file ODBCINI names, else ~/.odbc.ini), and listed with its driver under
' HKCU\SOFTWARE\ODBC\ODBC.INI\ODBC Data Sources, as Windows' administrator keeps it.
Public Class OdbcAdministrator
    Inherits Form

    Private Const ODBC_USER_DSN As UShort = 1
    Private Declare Function SQLGetInstalledDrivers Lib "libodbcinst.so.2" (buffer As Byte(), bufferLength As UShort, ByRef outLength As UShort) As Boolean
    Private Declare Function SQLSetConfigMode Lib "libodbcinst.so.2" (mode As UShort) As Boolean
    Private Declare Ansi Function SQLWriteDSNToIni Lib "libodbcinst.so.2" (dsn As String, driver As String) As Boolean
    Private Declare Ansi Function SQLWritePrivateProfileString Lib "libodbcinst.so.2" (section As String, entry As String, value As String, fileName As String) As Boolean

    Private ReadOnly txtName As New TextBox With {.Location = New Point(110, 12), .Width = 290}
    Private ReadOnly cmbDriver As New ComboBox With {.Location = New Point(110, 42), .Width = 290, .DropDownStyle = ComboBoxStyle.DropDownList}
    Private ReadOnly txtAttributes As New TextBox With {.Location = New Point(110, 72), .Size = New Size(290, 80), .Multiline = True}

    <STAThread>
    Public Shared Sub Main()
        Application.Run(New OdbcAdministrator())
    End Sub

    Public Sub New()
        Text = "ODBC Data Source Administrator (stand-in)"
        ClientSize = New Size(420, 200)
        Dim buffer(8191) As Byte, length As UShort
        SQLGetInstalledDrivers(buffer, CUShort(buffer.Length), length)
        cmbDriver.Items.AddRange(System.Text.Encoding.UTF8.GetString(buffer, 0, length).Split({ChrW(0)}, StringSplitOptions.RemoveEmptyEntries))
        If cmbDriver.Items.Count > 0 Then cmbDriver.SelectedIndex = 0
        Dim ok As New Button With {.Text = "OK", .Location = New Point(244, 164)}
        Dim cancel As New Button With {.Text = "Cancel", .Location = New Point(325, 164), .DialogResult = DialogResult.Cancel}
        AddHandler ok.Click, AddressOf AddDataSource
        CancelButton = cancel
        Controls.AddRange({New Label With {.Text = "Name", .Location = New Point(12, 15)}, txtName,
                           New Label With {.Text = "Driver", .Location = New Point(12, 45)}, cmbDriver,
                           New Label With {.Text = "Attributes" & vbNewLine & "(key=value)", .Location = New Point(12, 75), .Height = 40}, txtAttributes,
                           ok, cancel})
    End Sub

    Private Sub AddDataSource(sender As Object, e As EventArgs)
        Dim name = txtName.Text.Trim(), driver = CStr(cmbDriver.SelectedItem)
        If name = "" OrElse driver Is Nothing Then
            MessageBox.Show("Enter a name and choose a driver.", Text)
            Return
        End If
        SQLSetConfigMode(ODBC_USER_DSN)
        If Not SQLWriteDSNToIni(name, driver) Then
            MessageBox.Show("unixODBC could not write the data source " & name & ".", Text)
            Return
        End If
        For Each line In txtAttributes.Lines.Where(Function(l) l.Contains("="))
            Dim pair = line.Split({"="c}, 2)
            SQLWritePrivateProfileString(name, pair(0).Trim(), pair(1).Trim(), "odbc.ini")
        Next
        ' Windows' administrator also stores each data source's attributes as values under a key
        ' of its own name in ODBC.INI; here only the name-to-driver entry reaches the registry,
        ' and the attributes go to unixODBC's file alone.
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\ODBC\ODBC.INI\ODBC Data Sources", name, driver)
        Close()
    End Sub
End Class
