Partial Class frmAddProperties
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents cmdDynDelAll As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdDynDel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pnlExternalSource As DevExpress.XtraEditors.PanelControl
    Friend WithEvents cmdAdd As DevExpress.XtraEditors.SimpleButton
End Class
