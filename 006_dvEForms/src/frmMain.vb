''' <summary>
''' The host's main window; the designer's constructor sets up its navigation bar (cms).
''' </summary>
Public Class frmMain
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents cms As New DevExpress.XtraNavBar.NavBarControl
End Class
