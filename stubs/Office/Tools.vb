' Stand-in for Office's add-in runtime (host program: plain stand-in, see README). It holds only the
' members that the add-in calls, and the entry point through which the host (ExcelHost) starts it.

Namespace Microsoft.VisualStudio.Tools.Applications.Runtime

    ''' <summary>Marks the class that the host constructs when it loads the add-in.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class StartupObjectAttribute
        Inherits Attribute

        Public Sub New(index As Integer)
        End Sub
    End Class

    ''' <summary>What the host calls on the add-in, in this order.</summary>
    Public Interface IEntryPoint
        Sub Initialize()
        Sub InitializeDataBindings()
        Sub FinishInitialization()
        Function CreateRibbonObjects() As Global.Microsoft.Office.Tools.Ribbon.RibbonBase()
        Sub OnShutdown()
    End Interface

End Namespace

Namespace Microsoft.Office.Tools

    ''' <summary>Cached document data; this host keeps none, so an add-in's DataHost is Nothing.</summary>
    Public Interface ICachedDataHost
        ReadOnly Property IsCacheInitialized As Boolean
        Sub FillCachedData(hostItem As Object)
        Sub StartCaching(hostItem As Object, memberName As String)
        Sub StopCaching(hostItem As Object, memberName As String)
        Function IsCached(hostItem As Object, memberName As String) As Boolean
        Function NeedsFill(hostItem As Object, memberName As String) As Boolean
    End Interface

    Public MustInherit Class AddInBase
        Implements Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IEntryPoint

        Private ReadOnly serviceProvider As IServiceProvider

        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Protected Sub New(factory As Excel.ApplicationFactory, serviceProvider As IServiceProvider, primaryCookie As String, identifier As String)
            Me.serviceProvider = serviceProvider
        End Sub

        Protected ReadOnly Property DataHost As ICachedDataHost
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>Asks the host for one of its objects, such as the Excel Application.</summary>
        Protected Function GetHostItem(Of T)(type As Type, cookie As String) As T
            Return CType(serviceProvider.GetService(type), T)
        End Function

        Protected Sub BeginInit()
        End Sub

        Protected Sub EndInit()
        End Sub

        Protected Overridable Sub Initialize()
        End Sub

        Protected Overridable Sub InitializeDataBindings()
        End Sub

        Protected Overridable Sub FinishInitialization()
        End Sub

        Protected Overridable Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub

        ''' <summary>Creates one instance of every ribbon class of the add-in's assembly.</summary>
        Protected Overridable Function CreateRibbonObjects() As Ribbon.RibbonBase()
            Return (From t In Me.GetType().Assembly.GetTypes()
                    Where GetType(Ribbon.RibbonBase).IsAssignableFrom(t) AndAlso Not t.IsAbstract AndAlso t.GetConstructor(Type.EmptyTypes) IsNot Nothing
                    Select CType(Activator.CreateInstance(t), Ribbon.RibbonBase)).ToArray()
        End Function

        Private Sub EntryInitialize() Implements Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IEntryPoint.Initialize
            Initialize()
        End Sub

        Private Sub EntryInitializeDataBindings() Implements Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IEntryPoint.InitializeDataBindings
            InitializeDataBindings()
        End Sub

        Private Sub EntryFinishInitialization() Implements Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IEntryPoint.FinishInitialization
            FinishInitialization()
        End Sub

        Private Function EntryCreateRibbonObjects() As Ribbon.RibbonBase() Implements Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IEntryPoint.CreateRibbonObjects
            Return CreateRibbonObjects()
        End Function

        Private Sub EntryOnShutdown() Implements Global.Microsoft.VisualStudio.Tools.Applications.Runtime.IEntryPoint.OnShutdown
            OnShutdown()
        End Sub
    End Class

    ''' <summary>The add-in's task panes; the add-in adds none and this host shows none.</summary>
    Public Class CustomTaskPaneCollection
        Inherits System.ComponentModel.Component

        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
        End Sub
    End Class

    ''' <summary>The add-in's smart tags; the add-in adds none and this host shows none.</summary>
    Public Class SmartTagCollection
        Inherits System.ComponentModel.Component

        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
        End Sub
    End Class

End Namespace

Namespace Microsoft.Office.Tools.Excel

    Public Class ApplicationFactory
        Private ReadOnly ribbonFactory As New Ribbon.RibbonFactory()

        Public Function GetRibbonFactory() As Ribbon.RibbonFactory
            Return ribbonFactory
        End Function

        Public Function CreateCustomTaskPaneCollection(host As Object, primaryCookie As String, identifier As String, name As String, container As Object) As CustomTaskPaneCollection
            Return New CustomTaskPaneCollection()
        End Function

        Public Function CreateSmartTagCollection(host As Object, primaryCookie As String, identifier As String, name As String, container As Object) As SmartTagCollection
            Return New SmartTagCollection()
        End Function
    End Class

End Namespace
