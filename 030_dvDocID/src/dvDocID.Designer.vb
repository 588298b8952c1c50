<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dvDocID
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dvDocID))
        Me.tkdvdocid = New DevExpress.XtraEditors.TokenEdit()
        Me.btnselectvariable = New DevExpress.XtraEditors.DropDownButton()
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.popcabinetname = New DevExpress.XtraBars.BarButtonItem()
        Me.popFLFdr = New DevExpress.XtraBars.BarButtonItem()
        Me.popPrntFldr = New DevExpress.XtraBars.BarButtonItem()
        Me.popCustomText = New DevExpress.XtraBars.BarButtonItem()
        Me.popCounter = New DevExpress.XtraBars.BarButtonItem()
        Me.popGlobalCntr = New DevExpress.XtraBars.BarButtonItem()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.tbtnEdit = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnDelete = New DevExpress.XtraBars.BarButtonItem()
        Me.PopupMenu2 = New DevExpress.XtraBars.PopupMenu(Me.components)
        CType(Me.tkdvdocid.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tkdvdocid
        '
        resources.ApplyResources(Me.tkdvdocid, "tkdvdocid")
        Me.tkdvdocid.Name = "tkdvdocid"
        Me.tkdvdocid.Properties.AutoHeightMode = DevExpress.XtraEditors.TokenEditAutoHeightMode.RestrictedExpand
        Me.tkdvdocid.Properties.EditMode = DevExpress.XtraEditors.TokenEditMode.Manual
        Me.tkdvdocid.Properties.Separators.AddRange(New String() {"♠"})
        Me.tkdvdocid.Properties.ShowDropDown = False
        Me.tkdvdocid.Properties.ShowTokenGlyph = False
        '
        'btnselectvariable
        '
        resources.ApplyResources(Me.btnselectvariable, "btnselectvariable")
        Me.btnselectvariable.DropDownControl = Me.PopupMenu1
        Me.btnselectvariable.Name = "btnselectvariable"
        '
        'PopupMenu1
        '
        Me.PopupMenu1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.popcabinetname), New DevExpress.XtraBars.LinkPersistInfo(Me.popFLFdr), New DevExpress.XtraBars.LinkPersistInfo(Me.popPrntFldr), New DevExpress.XtraBars.LinkPersistInfo(Me.popCustomText), New DevExpress.XtraBars.LinkPersistInfo(Me.popCounter), New DevExpress.XtraBars.LinkPersistInfo(Me.popGlobalCntr)})
        Me.PopupMenu1.Manager = Me.BarManager1
        Me.PopupMenu1.Name = "PopupMenu1"
        '
        'popcabinetname
        '
        resources.ApplyResources(Me.popcabinetname, "popcabinetname")
        Me.popcabinetname.Id = 0
        Me.popcabinetname.Name = "popcabinetname"
        '
        'popFLFdr
        '
        resources.ApplyResources(Me.popFLFdr, "popFLFdr")
        Me.popFLFdr.Id = 3
        Me.popFLFdr.Name = "popFLFdr"
        '
        'popPrntFldr
        '
        resources.ApplyResources(Me.popPrntFldr, "popPrntFldr")
        Me.popPrntFldr.Id = 4
        Me.popPrntFldr.Name = "popPrntFldr"
        '
        'popCustomText
        '
        resources.ApplyResources(Me.popCustomText, "popCustomText")
        Me.popCustomText.Id = 2
        Me.popCustomText.Name = "popCustomText"
        '
        'popCounter
        '
        resources.ApplyResources(Me.popCounter, "popCounter")
        Me.popCounter.Id = 1
        Me.popCounter.Name = "popCounter"
        '
        'popGlobalCntr
        '
        resources.ApplyResources(Me.popGlobalCntr, "popGlobalCntr")
        Me.popGlobalCntr.Id = 7
        Me.popGlobalCntr.Name = "popGlobalCntr"
        '
        'BarManager1
        '
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Images = Me.ImageCollection1
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.popcabinetname, Me.popCounter, Me.popCustomText, Me.popFLFdr, Me.popPrntFldr, Me.tbtnEdit, Me.tbtnDelete, Me.popGlobalCntr})
        Me.BarManager1.MaxItemId = 8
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
        'ImageCollection1
        '
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection1.Images.SetKeyName(0, "del_16.png")
        Me.ImageCollection1.Images.SetKeyName(1, "editProfile.png")
        '
        'tbtnEdit
        '
        resources.ApplyResources(Me.tbtnEdit, "tbtnEdit")
        Me.tbtnEdit.Id = 5
        Me.tbtnEdit.ImageOptions.ImageIndex = CType(resources.GetObject("tbtnEdit.ImageOptions.ImageIndex"), Integer)
        Me.tbtnEdit.Name = "tbtnEdit"
        '
        'tbtnDelete
        '
        resources.ApplyResources(Me.tbtnDelete, "tbtnDelete")
        Me.tbtnDelete.Id = 6
        Me.tbtnDelete.ImageOptions.ImageIndex = CType(resources.GetObject("tbtnDelete.ImageOptions.ImageIndex"), Integer)
        Me.tbtnDelete.Name = "tbtnDelete"
        '
        'PopupMenu2
        '
        Me.PopupMenu2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnEdit), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnDelete)})
        Me.PopupMenu2.Manager = Me.BarManager1
        Me.PopupMenu2.Name = "PopupMenu2"
        '
        'dvDocID
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.btnselectvariable)
        Me.Controls.Add(Me.tkdvdocid)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "dvDocID"
        CType(Me.tkdvdocid.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tkdvdocid As DevExpress.XtraEditors.TokenEdit
    Friend WithEvents btnselectvariable As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents popcabinetname As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popCounter As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popCustomText As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popFLFdr As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popPrntFldr As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupMenu1 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents tbtnEdit As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnDelete As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupMenu2 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
    Friend WithEvents popGlobalCntr As DevExpress.XtraBars.BarButtonItem
End Class
