Option Strict Off
Option Explicit On
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils.Menu
Partial Public Class frmAddProfile
    Inherits DevExpress.XtraEditors.XtraForm
End Class
