' Stand-in for the VSTO runtime (Microsoft.Office.Tools, Microsoft.Office.Tools.Outlook,
' Microsoft.VisualStudio.Tools.Applications.Runtime) and the Office core types the add-in names.
' It runs an add-in's lifecycle in VSTO's order and creates its ribbons by their RibbonType:
' "Microsoft.Outlook.Explorer" once, "Microsoft.Outlook.Mail.Compose" for each compose Inspector.
Imports System.ComponentModel
Imports Microsoft.Office.Tools.Ribbon
Imports OutlookApp = Microsoft.Office.Interop.Outlook.Application

Namespace Global.Microsoft.VisualStudio.Tools.Applications.Runtime

    <AttributeUsage(AttributeTargets.Class)>
    Public NotInheritable Class StartupObjectAttribute
        Inherits Attribute

        Public Sub New(ByVal index As Integer)
        End Sub
    End Class

    ''' <summary>The data cache of a document; an Outlook add-in has none.</summary>
    Public Interface ICachedDataProvider
        ReadOnly Property IsCacheInitialized As Boolean
        Sub FillCachedData(ByVal host As Object)
        Sub StartCaching(ByVal host As Object, ByVal memberName As String)
        Sub StopCaching(ByVal host As Object, ByVal memberName As String)
        Function IsCached(ByVal host As Object, ByVal memberName As String) As Boolean
        Function NeedsFill(ByVal host As Object, ByVal memberName As String) As Boolean
    End Interface

End Namespace

Namespace Global.Microsoft.Office.Core

    Public Enum RibbonControlSize
        RibbonControlSizeRegular = 0
        RibbonControlSizeLarge = 1
    End Enum

End Namespace

Namespace Global.Microsoft.Office.Tools

    ''' <summary>Task panes; this add-in shows none.</summary>
    Public NotInheritable Class CustomTaskPaneCollection
        Implements ISupportInitialize, IDisposable

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace

Namespace Global.Microsoft.Office.Tools.Outlook

    Public Interface IFormRegion
    End Interface

    ''' <summary>Form regions; this add-in has none.</summary>
    Public Class FormRegionCollectionBase
        Public Sub New(ByVal list As IList(Of IFormRegion))
        End Sub
    End Class

    Public Class Factory
        Private ReadOnly _ribbonFactory As New RibbonFactory()

        Public Function GetRibbonFactory() As RibbonFactory
            Return _ribbonFactory
        End Function

        Public Function CreateCustomTaskPaneCollection(ByVal host As Object, ByVal serviceProvider As Object, ByVal primaryCookie As String, ByVal identifier As String, ByVal owner As Object) As CustomTaskPaneCollection
            Return New CustomTaskPaneCollection()
        End Function
    End Class

    Public MustInherit Class OutlookAddInBase
        Implements ISupportInitialize

        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Private ReadOnly _factory As Factory
        Private ReadOnly _serviceProvider As IServiceProvider

        Protected Sub New(ByVal factory As Factory, ByVal serviceProvider As IServiceProvider, ByVal primaryCookie As String, ByVal identifier As String)
            _factory = factory
            _serviceProvider = serviceProvider
        End Sub

        Protected ReadOnly Property DataHost As Global.Microsoft.VisualStudio.Tools.Applications.Runtime.ICachedDataProvider

        ''' <summary>Loads the add-in as VSTO does: Initialize, InitializeDataBindings and
        ''' FinishInitialization (which raises Startup), then the explorer's ribbons, and from then
        ''' on a compose ribbon for each mail Inspector that opens.</summary>
        Public Sub Start()
            Initialize()
            InitializeDataBindings()
            FinishInitialization()
            Dim app As OutlookApp = GetHostItem(Of OutlookApp)(GetType(OutlookApp), "Application")
            CreateRibbons(app.ActiveExplorer(), "Microsoft.Outlook.Explorer")
            AddHandler app.Inspectors.NewInspector,
                Sub(inspector)
                    Dim mail As Global.Microsoft.Office.Interop.Outlook.MailItem = TryCast(inspector.CurrentItem, Global.Microsoft.Office.Interop.Outlook.MailItem)
                    If mail IsNot Nothing AndAlso Not mail.Sent Then CreateRibbons(inspector, "Microsoft.Outlook.Mail.Compose")
                End Sub
        End Sub

        ''' <summary>Unloads the add-in: OnShutdown raises Shutdown.</summary>
        Public Sub [Stop]()
            OnShutdown()
        End Sub

        ''' <summary>Creates each ribbon class of the add-in for the context, keeps those of the
        ''' given RibbonType and raises their Load.</summary>
        Private Sub CreateRibbons(ByVal context As Object, ByVal ribbonType As String)
            For Each t As Type In Me.GetType().Assembly.GetTypes()
                If t.IsAbstract OrElse Not GetType(RibbonBase).IsAssignableFrom(t) Then Continue For
                Dim ribbon As RibbonBase = CType(Activator.CreateInstance(t, True), RibbonBase)
                If ribbon.RibbonType = ribbonType Then
                    _factory.GetRibbonFactory().Add(context, ribbon)
                Else
                    ribbon.Dispose()
                End If
            Next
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

        ''' <summary>Asks the host's service provider for the host object of that type.</summary>
        Protected Function GetHostItem(Of T)(ByVal type As Type, ByVal primaryCookie As String) As T
            Return CType(_serviceProvider.GetService(type), T)
        End Function

        Public Function GetFormRegions() As IList(Of IFormRegion)
            Return New List(Of IFormRegion)()
        End Function

        Public Function GetFormRegions(ByVal windowObject As Object, ByVal formRegionCollectionType As Type) As Object
            Return Activator.CreateInstance(formRegionCollectionType, GetFormRegions())
        End Function

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
