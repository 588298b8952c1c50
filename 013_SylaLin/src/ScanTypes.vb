' Types the scanning station's files use and no file of the first commit declares.

''' <summary>How scanned pages are separated into documents (the pg_sep of the scanner window).</summary>
Public Enum Separator As Integer
    NONE = 0
End Enum

''' <summary>Shows the thumbnail of a page that the post-scan thread has finished.</summary>
Public Delegate Sub DisplayThumb(ByVal psd As frmgdpict_scanner.PostScanData)

''' <summary>The dialog for a new ADR template that the scan-job dialogs keep a reference to.</summary>
Public Class frmNewADR
    Inherits DevExpress.XtraEditors.XtraForm
End Class
