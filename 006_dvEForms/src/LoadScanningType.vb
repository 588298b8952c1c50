''' <summary>
''' The scanning type is a scanning client's setting; the e-form designer scans nothing, so it
''' has none to load and checked_scanning stays False.
''' </summary>
Public Class LoadScanningType
    Public Shared Sub LoadScanningType()
    End Sub
End Class
