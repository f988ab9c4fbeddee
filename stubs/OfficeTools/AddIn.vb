' Stand-in for the Office add-in runtime that Excel hosts (Microsoft.Office.Tools and the
' runtime's entry point): only what the add-in calls, so that a host program can drive it.
Imports System.ComponentModel

Namespace Microsoft.VisualStudio.Tools.Applications.Runtime

    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class StartupObjectAttribute
        Inherits Attribute

        Public Sub New(ByVal number As Integer)
        End Sub
    End Class

    ' How the host drives an add-in through start-up and shutdown.
    Public Interface IEntryPoint
        Sub Initialize()
        Sub InitializeDataBindings()
        Sub FinishInitialization()
        Sub OnShutdown()
    End Interface

End Namespace

Namespace Microsoft.Office.Tools

    Public Class AddInBase
        Implements Microsoft.VisualStudio.Tools.Applications.Runtime.IEntryPoint

        Private ReadOnly serviceProvider As IServiceProvider

        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Public Sub New(ByVal factory As Excel.ApplicationFactory, ByVal serviceProvider As IServiceProvider, ByVal primaryCookie As String, ByVal identifier As String)
            Me.serviceProvider = serviceProvider
        End Sub

        ' The host keeps no cached data for its add-ins.
        Protected ReadOnly Property DataHost As Object

        Protected Overridable Sub Initialize() Implements Microsoft.VisualStudio.Tools.Applications.Runtime.IEntryPoint.Initialize
        End Sub

        Protected Overridable Sub InitializeDataBindings() Implements Microsoft.VisualStudio.Tools.Applications.Runtime.IEntryPoint.InitializeDataBindings
        End Sub

        Protected Overridable Sub FinishInitialization() Implements Microsoft.VisualStudio.Tools.Applications.Runtime.IEntryPoint.FinishInitialization
        End Sub

        Protected Overridable Sub OnShutdown() Implements Microsoft.VisualStudio.Tools.Applications.Runtime.IEntryPoint.OnShutdown
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub

        Protected Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        ' The host's own object of that type, such as its Application.
        Protected Function GetHostItem(Of T)(ByVal primaryType As Type, ByVal primaryCookie As String) As T
            Return CType(serviceProvider.GetService(primaryType), T)
        End Function

        Protected Sub BeginInit()
        End Sub

        Protected Sub EndInit()
        End Sub
    End Class

    ' What the host keeps for an add-in; disposed when the add-in shuts down.
    Public MustInherit Class HostItemCollection
        Inherits Component

        Public Sub BeginInit()
        End Sub

        Public Sub EndInit()
        End Sub
    End Class

    Public Class CustomTaskPaneCollection
        Inherits HostItemCollection
    End Class

    Public Class SmartTagCollection
        Inherits HostItemCollection
    End Class

End Namespace

Namespace Microsoft.Office.Tools.Excel

    Public Class ApplicationFactory
        Private ReadOnly ribbonFactory As New Ribbon.RibbonFactory()

        Public Function GetRibbonFactory() As Ribbon.RibbonFactory
            Return ribbonFactory
        End Function

        Public Function CreateCustomTaskPaneCollection(ByVal hostItemProvider As Object, ByVal runtimeCallback As Object, ByVal primaryCookie As String, ByVal identifier As String, ByVal container As Object) As CustomTaskPaneCollection
            Return New CustomTaskPaneCollection()
        End Function

        Public Function CreateSmartTagCollection(ByVal hostItemProvider As Object, ByVal runtimeCallback As Object, ByVal primaryCookie As String, ByVal identifier As String, ByVal container As Object) As SmartTagCollection
            Return New SmartTagCollection()
        End Function
    End Class

End Namespace
