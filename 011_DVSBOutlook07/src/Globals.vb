' Gives shared access to the add-in instance, the Outlook tools factory, the ribbon collection and
' the form-region collections. The ThisAddIn and Factory setters accept one assignment; a second
' throws NotSupportedException, so each is fixed for the life of the process. Ribbons and
' FormRegions are built lazily on first read, which means Factory must be set before Ribbons is
' read and ThisAddIn before FormRegions. ThisFormRegionCollection also has indexers that ask the
' add-in for the regions of a single Explorer or Inspector window and return them as a
' WindowFormRegionCollection.
Imports Microsoft.Office.Tools.Outlook

<System.Diagnostics.DebuggerNonUserCode(), System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")> _
Partial Friend NotInheritable Class Globals

    ''' <summary>
    ''' Set once through the Factory property, then read by Ribbons to obtain the ribbon factory.
    ''' </summary>
    Private Shared _factory As Microsoft.Office.Tools.Outlook.Factory
    Private Shared _ThisFormRegionCollection As ThisFormRegionCollection

    Private Sub New()

    End Sub

    Friend Shared Property ThisAddIn() As ThisAddIn
        Get
            Return _ThisAddIn
        End Get
        Set(ByVal value As ThisAddIn)
            ' Set-once rule: only the first assignment is stored, so code cannot swap in a
            ' different add-in instance later.
            If (_ThisAddIn Is Nothing) Then
                _ThisAddIn = value
            Else
                Throw New NotSupportedException()
            End If
        End Set
    End Property

    Friend Shared Property Factory() As Microsoft.Office.Tools.Outlook.Factory
        Get
            Return _factory
        End Get
        Set(ByVal value As Microsoft.Office.Tools.Outlook.Factory)
            ' Same set-once rule as ThisAddIn; a second assignment throws instead of replacing the
            ' factory.
            If (_factory Is Nothing) Then
                _factory = value
            Else
                Throw New NotSupportedException()
            End If
        End Set
    End Property

    Friend Shared ReadOnly Property Ribbons() As ThisRibbonCollection
        Get
            ' Built on the first read only, so _factory must already be assigned or
            ' GetRibbonFactory is called on Nothing.
            If _ThisRibbonCollection Is Nothing Then
                _ThisRibbonCollection = New ThisRibbonCollection(_factory.GetRibbonFactory())
            End If
            Return _ThisRibbonCollection
        End Get
    End Property

    Friend Shared ReadOnly Property FormRegions() As ThisFormRegionCollection
        Get
            ' Lazily wraps every form region the add-in reports; later reads return this same
            ' instance even if regions open afterwards.
            If (_ThisFormRegionCollection Is Nothing) Then
                _ThisFormRegionCollection = New ThisFormRegionCollection(ThisAddIn.GetFormRegions())
            End If
            Return _ThisFormRegionCollection
        End Get
    End Property

End Class


<System.Diagnostics.DebuggerNonUserCode()> _
Friend NotInheritable Class ThisFormRegionCollection

    Inherits FormRegionCollectionBase

    Public Sub New(ByVal list As System.Collections.Generic.IList(Of Microsoft.Office.Tools.Outlook.IFormRegion))
        MyBase.New(list)
    End Sub

    ''' <summary>
    ''' Returns only the regions belonging to this Explorer window, fetched fresh from the add-in on
    ''' each read rather than from the cached list.
    ''' </summary>
    Default Friend ReadOnly Property Item(ByVal explorer As Microsoft.Office.Interop.Outlook.Explorer) As WindowFormRegionCollection
        Get
            Return CType(Globals.ThisAddIn.GetFormRegions(explorer, GetType(WindowFormRegionCollection)), WindowFormRegionCollection)
        End Get
    End Property

    Default Friend ReadOnly Property Item(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector) As WindowFormRegionCollection
        Get
            ' Same as the Explorer indexer but scoped to one Inspector window.
            Return CType(Globals.ThisAddIn.GetFormRegions(inspector, GetType(WindowFormRegionCollection)), WindowFormRegionCollection)
        End Get
    End Property

End Class


<System.Diagnostics.DebuggerNonUserCode()> _
Friend NotInheritable Class WindowFormRegionCollection

    Inherits FormRegionCollectionBase

    ''' <summary>
    ''' Passes the list straight to the base class.
    ''' </summary>
    Public Sub New(ByVal list As System.Collections.Generic.IList(Of Microsoft.Office.Tools.Outlook.IFormRegion))
        MyBase.New(list)
    End Sub
End Class
