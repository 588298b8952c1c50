' The fields of Globals and the ribbon collection that the VSTO designer writes beside Globals.vb.
Partial Friend NotInheritable Class Globals
    Private Shared _ThisAddIn As ThisAddIn
    Private Shared _ThisRibbonCollection As ThisRibbonCollection
End Class

Partial Friend NotInheritable Class ThisRibbonCollection
    Inherits Microsoft.Office.Tools.Ribbon.RibbonCollectionBase

    Friend Sub New(ByVal factory As Global.Microsoft.Office.Tools.Ribbon.RibbonFactory)
        MyBase.New(factory)
    End Sub
End Class
