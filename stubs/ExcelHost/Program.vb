' Stand-in for Excel (host program: plain stand-in, see README): its start. The argument names the
' add-in's assembly; without one it is ODBCDataToExcel.dll beside this program.
Public Module Program
    <STAThread>
    Public Sub Main(args As String())
        Dim addInPath = If(args.Length > 0, args(0), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ODBCDataToExcel.dll"))
        Dim host As New AddInHost(Reflection.Assembly.LoadFrom(addInPath))
        ' An exception from a handler of the add-in's own windows is shown too.
        AddHandler Application.ThreadException, Sub(sender, e) HostWindow.ShowError(e.Exception)
        Application.Run(New HostWindow(host))
    End Sub
End Module
