<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class dvEditRTF
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents FileSaveItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents FileRibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup

    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.rtfViewer = New DevExpress.XtraRichEdit.RichEditControl()
        Me.RibbonControl1 = New DevExpress.XtraBars.Ribbon.RibbonControl()
        Me.FileSaveItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.FileCheckInItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.FileundoCheckOut = New DevExpress.XtraBars.BarButtonItem()
        Me.HomeRibbonPage1 = New DevExpress.XtraRichEdit.UI.HomeRibbonPage()
        Me.FileRibbonPageGroup1 = New DevExpress.XtraBars.Ribbon.RibbonPageGroup()
        Me.StylesRibbonPageGroup1 = New DevExpress.XtraRichEdit.UI.StylesRibbonPageGroup()
        Me.ViewRibbonPage1 = New DevExpress.XtraRichEdit.UI.ViewRibbonPage()
        Me.DocumentViewsRibbonPageGroup1 = New DevExpress.XtraRichEdit.UI.DocumentViewsRibbonPageGroup()
        Me.ShowRibbonPageGroup1 = New DevExpress.XtraRichEdit.UI.ShowRibbonPageGroup()
        Me.ZoomRibbonPageGroup1 = New DevExpress.XtraRichEdit.UI.ZoomRibbonPageGroup()
        Me.DocumentProtectionRibbonPageGroup1 = New DevExpress.XtraRichEdit.UI.DocumentProtectionRibbonPageGroup()
        Me.DocumentCommentRibbonPageGroup1 = New DevExpress.XtraRichEdit.UI.DocumentCommentRibbonPageGroup()
        Me.DocumentTrackingRibbonPageGroup1 = New DevExpress.XtraRichEdit.UI.DocumentTrackingRibbonPageGroup()
        Me.RichEditBarController1 = New DevExpress.XtraRichEdit.UI.RichEditBarController(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RibbonControl1
        '
        Me.RibbonControl1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.FileSaveItem1, Me.FileCheckInItem1, Me.FileundoCheckOut})
        Me.RibbonControl1.Name = "RibbonControl1"
        Me.RibbonControl1.Pages.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPage() {Me.HomeRibbonPage1, Me.ViewRibbonPage1})
        '
        'FileSaveItem1
        '
        Me.FileSaveItem1.Caption = "Save"
        Me.FileSaveItem1.Name = "FileSaveItem1"
        '
        'FileCheckInItem1
        '
        Me.FileCheckInItem1.Caption = "Check In"
        Me.FileCheckInItem1.Name = "FileCheckInItem1"
        '
        'FileundoCheckOut
        '
        Me.FileundoCheckOut.Caption = "Undo Check Out"
        Me.FileundoCheckOut.Name = "FileundoCheckOut"
        '
        'HomeRibbonPage1
        '
        Me.HomeRibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.FileRibbonPageGroup1, Me.StylesRibbonPageGroup1})
        Me.HomeRibbonPage1.Text = "Home"
        '
        'FileRibbonPageGroup1
        '
        Me.FileRibbonPageGroup1.ItemLinks.AddRange(New DevExpress.XtraBars.BarItem() {Me.FileSaveItem1, Me.FileCheckInItem1, Me.FileundoCheckOut})
        Me.FileRibbonPageGroup1.Text = "File"
        '
        'ViewRibbonPage1
        '
        Me.ViewRibbonPage1.Groups.AddRange(New DevExpress.XtraBars.Ribbon.RibbonPageGroup() {Me.DocumentViewsRibbonPageGroup1, Me.ShowRibbonPageGroup1, Me.ZoomRibbonPageGroup1})
        Me.ViewRibbonPage1.Text = "View"
        '
        'RichEditBarController1
        '
        Me.RichEditBarController1.Control = Me.rtfViewer
        '
        'rtfViewer
        '
        Me.rtfViewer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rtfViewer.MenuManager = Me.RibbonControl1
        Me.rtfViewer.Name = "rtfViewer"
        '
        'dvEditRTF
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.rtfViewer)
        Me.Controls.Add(Me.RibbonControl1)
        Me.Name = "dvEditRTF"
        Me.Size = New System.Drawing.Size(800, 500)
        CType(Me.RibbonControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
