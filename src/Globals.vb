' Shared access point for the add-in and its Outlook UI pieces. The add-in instance and the
' Outlook tools factory are each stored once. Ribbon and form-region collections are built from
' them the first time they are read, then cached. Factory must be set before Ribbons is first
' read, and ThisAddIn before FormRegions, because each getter calls into that stored value.
<System.Diagnostics.DebuggerNonUserCodeAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "10.0.0.0")> _
Partial Friend NotInheritable Class Globals

    ''' <summary>
    ''' Assigned through the ThisAddIn property, whose setter accepts only the first non-Nothing
    ''' value.
    ''' </summary>
    Private Shared _ThisAddIn As ThisAddIn
    Private Shared _factory As Microsoft.Office.Tools.Outlook.Factory

    ''' <summary>
    ''' Private, so Globals cannot be instantiated; every member is Shared.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub

    Friend Shared Property ThisAddIn() As ThisAddIn
        Get
            Return _ThisAddIn
        End Get
        Set(ByVal value As ThisAddIn)
            ' Write-once guard. Assigning Nothing while unset leaves the slot open for a later
            ' value. Any assignment after a real value throws NotSupportedException, so the add-in
            ' reference cannot be swapped later.
            If _ThisAddIn Is Nothing Then
                _ThisAddIn = value
            Else
                Throw New System.NotSupportedException
            End If
        End Set
    End Property
    Friend Shared Property Factory() As Microsoft.Office.Tools.Outlook.Factory
        Get
            Return _factory
        End Get
        Set(ByVal value As Microsoft.Office.Tools.Outlook.Factory)
            ' Same write-once rule as ThisAddIn: once a factory is stored, setting it again throws
            ' NotSupportedException.
            If _factory Is Nothing Then
                _factory = value
            Else
                Throw New System.NotSupportedException()
            End If
        End Set
    End Property

    Private Shared _ThisRibbonCollection As ThisRibbonCollection
    Friend Shared ReadOnly Property Ribbons() As ThisRibbonCollection
        Get
            ' Built on first read from the ribbon factory held in _factory, then reused on every
            ' later read; reading this before Factory is assigned leaves _factory as Nothing when
            ' GetRibbonFactory is called.
            If _ThisRibbonCollection Is Nothing Then
                _ThisRibbonCollection = New ThisRibbonCollection(_factory.GetRibbonFactory())
            End If
            Return _ThisRibbonCollection
        End Get
    End Property

    Private Shared _ThisFormRegionCollection As ThisFormRegionCollection
    Friend Shared ReadOnly Property FormRegions() As ThisFormRegionCollection
        Get
            If _ThisFormRegionCollection Is Nothing Then
                ' Built once from the add-in's full list of form regions and cached; later reads
                ' return that same collection object.
                _ThisFormRegionCollection = New ThisFormRegionCollection(ThisAddIn.GetFormRegions())
            End If
            Return _ThisFormRegionCollection
        End Get
    End Property

End Class

''' <summary>
''' Typed ribbon collection, giving named properties for each ribbon and indexers that narrow it to
''' one Outlook window.
''' </summary>
<System.Diagnostics.DebuggerNonUserCodeAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "10.0.0.0")> _
Friend NotInheritable Class ThisRibbonCollection
    Inherits Microsoft.Office.Tools.Ribbon.RibbonCollectionBase
    Friend Sub New(ByVal factory As Microsoft.Office.Tools.Ribbon.RibbonFactory)
        MyBase.New(factory)
    End Sub

    ''' <summary>
    ''' The Inspector and Explorer indexers return a ThisRibbonCollection scoped to that window, so
    ''' myRibbon and myRibbon2 can be read for that window alone.
    ''' </summary>
    Default Friend ReadOnly Property Item(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector) As ThisRibbonCollection
        Get
            Return Me.GetRibbonContextCollection(Of ThisRibbonCollection)(inspector)
        End Get
    End Property
    Default Friend ReadOnly Property Item(ByVal explorer As Microsoft.Office.Interop.Outlook.Explorer) As ThisRibbonCollection
        Get
            Return Me.GetRibbonContextCollection(Of ThisRibbonCollection)(explorer)
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend ReadOnly Property myRibbon() As myRibbon
        Get
            ' Resolves the myRibbon instance through the base class's generic lookup by type.
            Return Me.GetRibbon(Of myRibbon)()
        End Get
    End Property


    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Friend ReadOnly Property myRibbon2() As myRibbon2
        Get
            Return Me.GetRibbon(Of myRibbon2)()
        End Get
    End Property

End Class


<System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Friend NotInheritable Class ThisFormRegionCollection
    Inherits Microsoft.Office.Tools.Outlook.FormRegionCollectionBase

    Public Sub New(ByVal list As System.Collections.Generic.IList(Of Microsoft.Office.Tools.Outlook.IFormRegion))
        MyBase.New(list)
    End Sub
    ''' <summary>
    ''' Not cached: every read asks the add-in again for the regions of that window and casts the
    ''' result to WindowFormRegionCollection.
    ''' </summary>
    Default Friend ReadOnly Property Item(ByVal explorer As Microsoft.Office.Interop.Outlook.Explorer) As WindowFormRegionCollection
        Get
            Return CType(Globals.ThisAddIn.GetFormRegions(explorer, GetType(WindowFormRegionCollection)), WindowFormRegionCollection)
        End Get
    End Property
    Default Friend ReadOnly Property Item(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector) As WindowFormRegionCollection
        Get
            Return CType(Globals.ThisAddIn.GetFormRegions(inspector, GetType(WindowFormRegionCollection)), WindowFormRegionCollection)
        End Get
    End Property
End Class


''' <summary>
''' Holds the form regions of a single Explorer or Inspector; it only passes the list to the base
''' collection.
''' </summary>
<System.Diagnostics.DebuggerNonUserCodeAttribute()> _
Friend NotInheritable Class WindowFormRegionCollection
    Inherits Microsoft.Office.Tools.Outlook.FormRegionCollectionBase

    Public Sub New(ByVal list As System.Collections.Generic.IList(Of Microsoft.Office.Tools.Outlook.IFormRegion))
        MyBase.New(list)
    End Sub

End Class
