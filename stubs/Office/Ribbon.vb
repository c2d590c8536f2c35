' Stand-in for the VSTO ribbon model (Microsoft.Office.Tools.Ribbon): tabs, groups, buttons,
' toggle buttons, menus and drop-down items as plain objects, with the ribbons of each window
' (an Explorer or an Inspector) kept by the factory that made them.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Reflection
Imports Microsoft.Office.Core

Namespace Global.Microsoft.Office.Tools.Ribbon

    Public Enum RibbonControlIdType
        Custom = 0
        Office = 1
    End Enum

    Public Class RibbonControlEventArgs
        Inherits EventArgs

        Public Sub New(ByVal control As RibbonControl)
            Me.Control = control
        End Sub

        Public ReadOnly Property Control As RibbonControl
    End Class

    Public Class RibbonUIEventArgs
        Inherits EventArgs
    End Class

    Public Delegate Sub RibbonControlEventHandler(ByVal sender As Object, ByVal e As RibbonControlEventArgs)
    Public Delegate Sub RibbonUIEventHandler(ByVal sender As Object, ByVal e As RibbonUIEventArgs)

    Public Class RibbonFactory
        Private ReadOnly _ribbons As New List(Of KeyValuePair(Of Object, RibbonBase))

        Public Function CreateRibbonTab() As RibbonTab
            Return New RibbonTab()
        End Function

        Public Function CreateRibbonGroup() As RibbonGroup
            Return New RibbonGroup()
        End Function

        Public Function CreateRibbonButton() As RibbonButton
            Return New RibbonButton()
        End Function

        Public Function CreateRibbonToggleButton() As RibbonToggleButton
            Return New RibbonToggleButton()
        End Function

        Public Function CreateRibbonMenu() As RibbonMenu
            Return New RibbonMenu()
        End Function

        Public Function CreateRibbonDropDownItem() As RibbonDropDownItem
            Return New RibbonDropDownItem()
        End Function

        ''' <summary>The ribbons of one window, in the order they were loaded; with Nothing, those
        ''' of every window.</summary>
        Public Function GetRibbons(ByVal context As Object) As List(Of RibbonBase)
            Return _ribbons.Where(Function(p) context Is Nothing OrElse p.Key Is context).Select(Function(p) p.Value).ToList()
        End Function

        Friend Sub Add(ByVal context As Object, ByVal ribbon As RibbonBase)
            ribbon.Context = context
            _ribbons.Add(New KeyValuePair(Of Object, RibbonBase)(context, ribbon))
            ribbon.OnLoad()
        End Sub
    End Class

    Public MustInherit Class RibbonComponent
        Public Property Name As String = ""
        Public Property Label As String = ""
        Public Property Tag As Object
    End Class

    Public MustInherit Class RibbonControl
        Inherits RibbonComponent

        Public Property ScreenTip As String = ""
        Public Property Image As Image
        Public Property OfficeImageId As String = ""
        Public Property ShowImage As Boolean
        Public Property ControlSize As RibbonControlSize = RibbonControlSize.RibbonControlSizeRegular
    End Class

    Public Class RibbonButton
        Inherits RibbonControl

        Public Event Click As RibbonControlEventHandler

        ''' <summary>What Office does when the user clicks the control.</summary>
        Public Overridable Sub PerformClick()
            RaiseEvent Click(Me, New RibbonControlEventArgs(Me))
        End Sub
    End Class

    Public Class RibbonToggleButton
        Inherits RibbonButton

        Public Property Checked As Boolean

        Public Overrides Sub PerformClick()
            Checked = Not Checked
            MyBase.PerformClick()
        End Sub
    End Class

    Public Class RibbonMenu
        Inherits RibbonControl

        ''' <summary>
        ''' Items can change here at any time, whatever Dynamic says; VSTO lets a loaded menu's
        ''' items change only when Dynamic is true and throws otherwise.
        ''' </summary>
        Public ReadOnly Property Items As IList(Of RibbonControl) = New List(Of RibbonControl)()
        ''' <summary>Whether the items may change after the ribbon has loaded.</summary>
        Public Property Dynamic As Boolean
    End Class

    Public Class RibbonDropDownItem
        Inherits RibbonComponent
    End Class

    Public Class RibbonControlId
        Public Property ControlIdType As RibbonControlIdType
        Public Property OfficeId As String = ""
    End Class

    Public MustInherit Class RibbonContainer
        Inherits RibbonComponent

        ''' <summary>
        ''' This method, ResumeLayout and PerformLayout do nothing here, while VSTO uses them to
        ''' suspend and redo the layout of the container's controls.
        ''' </summary>
        Public Sub SuspendLayout()
        End Sub

        Public Sub ResumeLayout(Optional ByVal performLayout As Boolean = True)
        End Sub

        Public Sub PerformLayout()
        End Sub
    End Class

    Public Class RibbonGroup
        Inherits RibbonContainer

        Public ReadOnly Property Items As IList(Of RibbonControl) = New List(Of RibbonControl)()
    End Class

    Public Class RibbonTab
        Inherits RibbonContainer

        Public ReadOnly Property ControlId As New RibbonControlId()
        Public ReadOnly Property Groups As IList(Of RibbonGroup) = New List(Of RibbonGroup)()
    End Class

    Public MustInherit Class RibbonBase
        Inherits Component

        Public Event Load As RibbonUIEventHandler

        Protected Sub New(ByVal factory As RibbonFactory)
            Me.Factory = factory
        End Sub

        Public ReadOnly Property Factory As RibbonFactory
        Public Property Name As String = ""
        ''' <summary>Which windows get this ribbon, e.g. "Microsoft.Outlook.Explorer".</summary>
        Public Property RibbonType As String = ""
        Public ReadOnly Property Tabs As IList(Of RibbonTab) = New List(Of RibbonTab)()
        ''' <summary>The Explorer or Inspector this ribbon belongs to.</summary>
        Public Property Context As Object

        Friend Sub OnLoad()
            RaiseEvent Load(Me, New RibbonUIEventArgs())
        End Sub
    End Class

    ''' <summary>The add-in's Globals.Ribbons: with a window, the ribbons of that window.</summary>
    Public MustInherit Class RibbonCollectionBase
        Private ReadOnly _factory As RibbonFactory
        Private _context As Object

        Protected Sub New(ByVal factory As RibbonFactory)
            _factory = factory
        End Sub

        Protected Function GetRibbonContextCollection(Of T As RibbonCollectionBase)(ByVal context As Object) As T
            Dim collection As T = CType(Activator.CreateInstance(GetType(T), BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic, Nothing, New Object() {_factory}, Nothing), T)
            collection._context = context
            Return collection
        End Function

        Protected Function GetRibbon(Of T As RibbonBase)() As T
            Return _factory.GetRibbons(_context).OfType(Of T)().FirstOrDefault()
        End Function
    End Class

End Namespace
