Partial Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents ImgSmall As ImageList
    Friend WithEvents btnCreateLink As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents imgShortCut1 As ImageList
    Friend WithEvents imgShortCut As DevExpress.Utils.ImageCollection
    Public WithEvents txtPath As DevExpress.XtraEditors.TextEdit
End Class
