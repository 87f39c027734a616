' Stand-in for Excel (host program: plain stand-in, see README): loads an add-in as Office does. It
' constructs the add-in's startup class with the factory, runs its initialization (so Startup runs),
' creates its ribbons and raises their Load event. It hands the add-in its one Excel Application.

Public Class AddInHost
    Implements IServiceProvider

    Public ReadOnly Property Application As New Microsoft.Office.Interop.Excel.Application()
    Public ReadOnly Property AddIn As IEntryPoint
    Public ReadOnly Property Ribbons As RibbonBase()

    Public Sub New(addInAssembly As Reflection.Assembly)
        Dim startup = addInAssembly.GetTypes().First(Function(t) t.IsDefined(GetType(StartupObjectAttribute), False))
        AddIn = CType(Activator.CreateInstance(startup, New Microsoft.Office.Tools.Excel.ApplicationFactory(), Me), IEntryPoint)
        AddIn.Initialize()
        AddIn.InitializeDataBindings()
        AddIn.FinishInitialization()
        Ribbons = AddIn.CreateRibbonObjects()
        For Each ribbon In Ribbons
            ribbon.PerformLoad()
        Next
    End Sub

    Public Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
        Return If(serviceType Is GetType(Microsoft.Office.Interop.Excel.Application), Application, Nothing)
    End Function

    Public Sub Shutdown()
        AddIn.OnShutdown()
    End Sub
End Class
