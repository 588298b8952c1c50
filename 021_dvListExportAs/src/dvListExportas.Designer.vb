<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class dvListExportas
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dvListExportas))
        Me.dropbtnExportAsTo = New DevExpress.XtraEditors.DropDownButton()
        Me.popupExporTo = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.btnCSV = New DevExpress.XtraBars.BarButtonItem()
        Me.btnXLS = New DevExpress.XtraBars.BarButtonItem()
        Me.btnXLSX = New DevExpress.XtraBars.BarButtonItem()
        Me.btnPDF = New DevExpress.XtraBars.BarButtonItem()
        Me.btnXML = New DevExpress.XtraBars.BarButtonItem()
        Me.btnREPORT = New DevExpress.XtraBars.BarButtonItem()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.imglstMain = New DevExpress.Utils.ImageCollection(Me.components)
        Me.GridControl1 = New DevExpress.XtraGrid.GridControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.PrintingSystem1 = New DevExpress.XtraPrinting.PrintingSystem(Me.components)
        CType(Me.popupExporTo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imglstMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PrintingSystem1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'dropbtnExportAsTo
        '
        resources.ApplyResources(Me.dropbtnExportAsTo, "dropbtnExportAsTo")
        Me.dropbtnExportAsTo.DropDownControl = Me.popupExporTo
        Me.dropbtnExportAsTo.ImageOptions.ImageIndex = CType(resources.GetObject("dropbtnExportAsTo.ImageOptions.ImageIndex"), Integer)
        Me.dropbtnExportAsTo.ImageOptions.ImageList = Me.imglstMain
        Me.dropbtnExportAsTo.Name = "dropbtnExportAsTo"
        '
        'popupExporTo
        '
        Me.popupExporTo.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnCSV, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.btnXLS, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.btnXLSX), New DevExpress.XtraBars.LinkPersistInfo(Me.btnPDF), New DevExpress.XtraBars.LinkPersistInfo(Me.btnXML), New DevExpress.XtraBars.LinkPersistInfo(Me.btnREPORT)})
        Me.popupExporTo.Manager = Me.BarManager1
        Me.popupExporTo.Name = "popupExporTo"
        '
        'btnCSV
        '
        resources.ApplyResources(Me.btnCSV, "btnCSV")
        Me.btnCSV.Id = 1
        Me.btnCSV.ImageOptions.ImageIndex = CType(resources.GetObject("btnCSV.ImageOptions.ImageIndex"), Integer)
        Me.btnCSV.Name = "btnCSV"
        '
        'btnXLS
        '
        resources.ApplyResources(Me.btnXLS, "btnXLS")
        Me.btnXLS.Id = 2
        Me.btnXLS.ImageOptions.ImageIndex = CType(resources.GetObject("btnXLS.ImageOptions.ImageIndex"), Integer)
        Me.btnXLS.Name = "btnXLS"
        Me.btnXLS.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'btnXLSX
        '
        resources.ApplyResources(Me.btnXLSX, "btnXLSX")
        Me.btnXLSX.Id = 3
        Me.btnXLSX.ImageOptions.ImageIndex = CType(resources.GetObject("btnXLSX.ImageOptions.ImageIndex"), Integer)
        Me.btnXLSX.Name = "btnXLSX"
        '
        'btnPDF
        '
        resources.ApplyResources(Me.btnPDF, "btnPDF")
        Me.btnPDF.Id = 4
        Me.btnPDF.ImageOptions.ImageIndex = CType(resources.GetObject("btnPDF.ImageOptions.ImageIndex"), Integer)
        Me.btnPDF.Name = "btnPDF"
        '
        'btnXML
        '
        resources.ApplyResources(Me.btnXML, "btnXML")
        Me.btnXML.Id = 5
        Me.btnXML.ImageOptions.ImageIndex = CType(resources.GetObject("btnXML.ImageOptions.ImageIndex"), Integer)
        Me.btnXML.Name = "btnXML"
        '
        'btnREPORT
        '
        resources.ApplyResources(Me.btnREPORT, "btnREPORT")
        Me.btnREPORT.Id = 6
        Me.btnREPORT.ImageOptions.ImageIndex = CType(resources.GetObject("btnREPORT.ImageOptions.ImageIndex"), Integer)
        Me.btnREPORT.Name = "btnREPORT"
        '
        'BarManager1
        '
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Images = Me.imglstMain
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.btnCSV, Me.btnXLS, Me.btnXLSX, Me.btnPDF, Me.btnXML, Me.btnREPORT})
        Me.BarManager1.MaxItemId = 7
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        resources.ApplyResources(Me.barDockControlTop, "barDockControlTop")
        Me.barDockControlTop.Manager = Me.BarManager1
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        resources.ApplyResources(Me.barDockControlBottom, "barDockControlBottom")
        Me.barDockControlBottom.Manager = Me.BarManager1
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        resources.ApplyResources(Me.barDockControlLeft, "barDockControlLeft")
        Me.barDockControlLeft.Manager = Me.BarManager1
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        resources.ApplyResources(Me.barDockControlRight, "barDockControlRight")
        Me.barDockControlRight.Manager = Me.BarManager1
        '
        'imglstMain
        '
        Me.imglstMain.ImageStream = CType(resources.GetObject("imglstMain.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imglstMain.Images.SetKeyName(0, "csv.png")
        Me.imglstMain.Images.SetKeyName(1, "pdf.png")
        Me.imglstMain.Images.SetKeyName(2, "xls.png")
        Me.imglstMain.Images.SetKeyName(3, "xlsx.png")
        Me.imglstMain.Images.SetKeyName(4, "xml.png")
        Me.imglstMain.Images.SetKeyName(5, "Export To.png")
        Me.imglstMain.Images.SetKeyName(6, "report.png")
        '
        'GridControl1
        '
        resources.ApplyResources(Me.GridControl1, "GridControl1")
        Me.GridControl1.MainView = Me.GridView1
        Me.GridControl1.MenuManager = Me.BarManager1
        Me.GridControl1.Name = "GridControl1"
        Me.GridControl1.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridView1})
        '
        'GridView1
        '
        Me.GridView1.GridControl = Me.GridControl1
        Me.GridView1.Name = "GridView1"
        Me.GridView1.OptionsPrint.PrintDetails = True
        '
        'PrintingSystem1
        '
        '
        'dvListExportas
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.dropbtnExportAsTo)
        Me.Controls.Add(Me.GridControl1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "dvListExportas"
        CType(Me.popupExporTo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imglstMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PrintingSystem1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents dropbtnExportAsTo As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents imglstMain As DevExpress.Utils.ImageCollection
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents popupExporTo As DevExpress.XtraBars.PopupMenu
    Friend WithEvents GridControl1 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents PrintingSystem1 As DevExpress.XtraPrinting.PrintingSystem
    Friend WithEvents btnCSV As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnXLS As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnXLSX As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnPDF As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnXML As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnREPORT As DevExpress.XtraBars.BarButtonItem

End Class
