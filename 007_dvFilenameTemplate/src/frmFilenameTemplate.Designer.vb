<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFilenameTemplate
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmFilenameTemplate))
        Me.gdFileTemplate = New DevExpress.XtraGrid.GridControl()
        Me.gvFileTemplate = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnDelete = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.btnEdit = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAdd = New DevExpress.XtraEditors.SimpleButton()
        Me.pnlEntry = New DevExpress.XtraEditors.PanelControl()
        Me.btnIndex = New DevExpress.XtraEditors.DropDownButton()
        Me.PopupMenu1 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.tbstIndex = New DevExpress.XtraBars.BarSubItem()
        Me.tbstDate = New DevExpress.XtraBars.BarSubItem()
        Me.popbtnDDMMYYYY = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnMMDDYYYY = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnYYYYMMDD = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnDD = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnDDD = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnMM = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnMMM = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnYY = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnYYYY = New DevExpress.XtraBars.BarButtonItem()
        Me.tbstTime = New DevExpress.XtraBars.BarSubItem()
        Me.popbtnHHmmss = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnhhmmsstt = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnHH = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnhh1 = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnmm1 = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtnss = New DevExpress.XtraBars.BarButtonItem()
        Me.popbtntt = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnOriginalflnm = New DevExpress.XtraBars.BarButtonItem()
        Me.tbtnfolderseptr = New DevExpress.XtraBars.BarButtonItem()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem3 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem4 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem5 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem6 = New DevExpress.XtraBars.BarButtonItem()
        Me.lkpProfile = New DevExpress.XtraEditors.LookUpEdit()
        Me.txtFileName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.chkPublic = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.dvListExport = New dvListExportAs.dvListExportas()
        CType(Me.gdFileTemplate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvFileTemplate, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlEntry, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlEntry.SuspendLayout()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFileName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPublic.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gdFileTemplate
        '
        resources.ApplyResources(Me.gdFileTemplate, "gdFileTemplate")
        Me.gdFileTemplate.MainView = Me.gvFileTemplate
        Me.gdFileTemplate.Name = "gdFileTemplate"
        Me.gdFileTemplate.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvFileTemplate})
        '
        'gvFileTemplate
        '
        Me.gvFileTemplate.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gvFileTemplate.GridControl = Me.gdFileTemplate
        Me.gvFileTemplate.Name = "gvFileTemplate"
        Me.gvFileTemplate.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvFileTemplate.OptionsBehavior.Editable = False
        Me.gvFileTemplate.OptionsCustomization.AllowColumnMoving = False
        Me.gvFileTemplate.OptionsCustomization.AllowGroup = False
        Me.gvFileTemplate.OptionsFind.ShowCloseButton = False
        Me.gvFileTemplate.OptionsMenu.EnableColumnMenu = False
        Me.gvFileTemplate.OptionsMenu.EnableFooterMenu = False
        Me.gvFileTemplate.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvFileTemplate.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvFileTemplate.OptionsView.ColumnAutoWidth = False
        Me.gvFileTemplate.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvFileTemplate.OptionsView.ShowGroupPanel = False
        Me.gvFileTemplate.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvFileTemplate.OptionsView.ShowIndicator = False
        Me.gvFileTemplate.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        '
        'btnEdit
        '
        resources.ApplyResources(Me.btnEdit, "btnEdit")
        Me.btnEdit.Name = "btnEdit"
        '
        'btnAdd
        '
        resources.ApplyResources(Me.btnAdd, "btnAdd")
        Me.btnAdd.Name = "btnAdd"
        '
        'pnlEntry
        '
        Me.pnlEntry.Controls.Add(Me.btnIndex)
        Me.pnlEntry.Controls.Add(Me.lkpProfile)
        Me.pnlEntry.Controls.Add(Me.txtFileName)
        Me.pnlEntry.Controls.Add(Me.LabelControl3)
        Me.pnlEntry.Controls.Add(Me.chkPublic)
        Me.pnlEntry.Controls.Add(Me.LabelControl2)
        Me.pnlEntry.Controls.Add(Me.LabelControl1)
        resources.ApplyResources(Me.pnlEntry, "pnlEntry")
        Me.pnlEntry.Name = "pnlEntry"
        '
        'btnIndex
        '
        Me.btnIndex.DropDownControl = Me.PopupMenu1
        resources.ApplyResources(Me.btnIndex, "btnIndex")
        Me.btnIndex.Name = "btnIndex"
        '
        'PopupMenu1
        '
        Me.PopupMenu1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.tbstIndex), New DevExpress.XtraBars.LinkPersistInfo(Me.tbstDate), New DevExpress.XtraBars.LinkPersistInfo(Me.tbstTime), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnOriginalflnm), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnfolderseptr)})
        Me.PopupMenu1.Manager = Me.BarManager1
        Me.PopupMenu1.Name = "PopupMenu1"
        '
        'tbstIndex
        '
        resources.ApplyResources(Me.tbstIndex, "tbstIndex")
        Me.tbstIndex.Id = 1
        Me.tbstIndex.Name = "tbstIndex"
        '
        'tbstDate
        '
        resources.ApplyResources(Me.tbstDate, "tbstDate")
        Me.tbstDate.Id = 2
        Me.tbstDate.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnDDMMYYYY), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnMMDDYYYY), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnYYYYMMDD), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnDD), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnDDD), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnMM), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnMMM), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnYY), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnYYYY)})
        Me.tbstDate.Name = "tbstDate"
        '
        'popbtnDDMMYYYY
        '
        resources.ApplyResources(Me.popbtnDDMMYYYY, "popbtnDDMMYYYY")
        Me.popbtnDDMMYYYY.Id = 12
        Me.popbtnDDMMYYYY.Name = "popbtnDDMMYYYY"
        '
        'popbtnMMDDYYYY
        '
        resources.ApplyResources(Me.popbtnMMDDYYYY, "popbtnMMDDYYYY")
        Me.popbtnMMDDYYYY.Id = 13
        Me.popbtnMMDDYYYY.Name = "popbtnMMDDYYYY"
        '
        'popbtnYYYYMMDD
        '
        resources.ApplyResources(Me.popbtnYYYYMMDD, "popbtnYYYYMMDD")
        Me.popbtnYYYYMMDD.Id = 14
        Me.popbtnYYYYMMDD.Name = "popbtnYYYYMMDD"
        '
        'popbtnDD
        '
        resources.ApplyResources(Me.popbtnDD, "popbtnDD")
        Me.popbtnDD.Id = 15
        Me.popbtnDD.Name = "popbtnDD"
        '
        'popbtnDDD
        '
        resources.ApplyResources(Me.popbtnDDD, "popbtnDDD")
        Me.popbtnDDD.Id = 16
        Me.popbtnDDD.Name = "popbtnDDD"
        '
        'popbtnMM
        '
        resources.ApplyResources(Me.popbtnMM, "popbtnMM")
        Me.popbtnMM.Id = 17
        Me.popbtnMM.Name = "popbtnMM"
        '
        'popbtnMMM
        '
        resources.ApplyResources(Me.popbtnMMM, "popbtnMMM")
        Me.popbtnMMM.Id = 18
        Me.popbtnMMM.Name = "popbtnMMM"
        '
        'popbtnYY
        '
        resources.ApplyResources(Me.popbtnYY, "popbtnYY")
        Me.popbtnYY.Id = 19
        Me.popbtnYY.Name = "popbtnYY"
        '
        'popbtnYYYY
        '
        resources.ApplyResources(Me.popbtnYYYY, "popbtnYYYY")
        Me.popbtnYYYY.Id = 20
        Me.popbtnYYYY.Name = "popbtnYYYY"
        '
        'tbstTime
        '
        resources.ApplyResources(Me.tbstTime, "tbstTime")
        Me.tbstTime.Id = 4
        Me.tbstTime.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnHHmmss), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnhhmmsstt), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnHH), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnhh1), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnmm1), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtnss), New DevExpress.XtraBars.LinkPersistInfo(Me.popbtntt)})
        Me.tbstTime.Name = "tbstTime"
        '
        'popbtnHHmmss
        '
        resources.ApplyResources(Me.popbtnHHmmss, "popbtnHHmmss")
        Me.popbtnHHmmss.Id = 5
        Me.popbtnHHmmss.Name = "popbtnHHmmss"
        '
        'popbtnhhmmsstt
        '
        resources.ApplyResources(Me.popbtnhhmmsstt, "popbtnhhmmsstt")
        Me.popbtnhhmmsstt.Id = 6
        Me.popbtnhhmmsstt.Name = "popbtnhhmmsstt"
        '
        'popbtnHH
        '
        resources.ApplyResources(Me.popbtnHH, "popbtnHH")
        Me.popbtnHH.Id = 7
        Me.popbtnHH.Name = "popbtnHH"
        '
        'popbtnhh1
        '
        resources.ApplyResources(Me.popbtnhh1, "popbtnhh1")
        Me.popbtnhh1.Id = 8
        Me.popbtnhh1.Name = "popbtnhh1"
        '
        'popbtnmm1
        '
        resources.ApplyResources(Me.popbtnmm1, "popbtnmm1")
        Me.popbtnmm1.Id = 9
        Me.popbtnmm1.Name = "popbtnmm1"
        '
        'popbtnss
        '
        resources.ApplyResources(Me.popbtnss, "popbtnss")
        Me.popbtnss.Id = 10
        Me.popbtnss.Name = "popbtnss"
        '
        'popbtntt
        '
        resources.ApplyResources(Me.popbtntt, "popbtntt")
        Me.popbtntt.Id = 11
        Me.popbtntt.Name = "popbtntt"
        '
        'tbtnOriginalflnm
        '
        resources.ApplyResources(Me.tbtnOriginalflnm, "tbtnOriginalflnm")
        Me.tbtnOriginalflnm.Id = 21
        Me.tbtnOriginalflnm.Name = "tbtnOriginalflnm"
        '
        'tbtnfolderseptr
        '
        resources.ApplyResources(Me.tbtnfolderseptr, "tbtnfolderseptr")
        Me.tbtnfolderseptr.Id = 25
        Me.tbtnfolderseptr.Name = "tbtnfolderseptr"
        '
        'BarManager1
        '
        Me.BarManager1.DockControls.Add(Me.BarDockControl1)
        Me.BarManager1.DockControls.Add(Me.BarDockControl2)
        Me.BarManager1.DockControls.Add(Me.BarDockControl3)
        Me.BarManager1.DockControls.Add(Me.BarDockControl4)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItem2, Me.tbstIndex, Me.tbstDate, Me.BarButtonItem3, Me.tbstTime, Me.popbtnHHmmss, Me.popbtnhhmmsstt, Me.popbtnHH, Me.popbtnhh1, Me.popbtnmm1, Me.popbtnss, Me.popbtntt, Me.popbtnDDMMYYYY, Me.popbtnMMDDYYYY, Me.popbtnYYYYMMDD, Me.popbtnDD, Me.popbtnDDD, Me.popbtnMM, Me.popbtnMMM, Me.popbtnYY, Me.popbtnYYYY, Me.tbtnOriginalflnm, Me.BarButtonItem4, Me.BarButtonItem5, Me.BarButtonItem6, Me.tbtnfolderseptr})
        Me.BarManager1.MaxItemId = 26
        '
        'BarDockControl1
        '
        Me.BarDockControl1.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl1, "BarDockControl1")
        Me.BarDockControl1.Manager = Me.BarManager1
        '
        'BarDockControl2
        '
        Me.BarDockControl2.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl2, "BarDockControl2")
        Me.BarDockControl2.Manager = Me.BarManager1
        '
        'BarDockControl3
        '
        Me.BarDockControl3.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl3, "BarDockControl3")
        Me.BarDockControl3.Manager = Me.BarManager1
        '
        'BarDockControl4
        '
        Me.BarDockControl4.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl4, "BarDockControl4")
        Me.BarDockControl4.Manager = Me.BarManager1
        '
        'BarButtonItem2
        '
        resources.ApplyResources(Me.BarButtonItem2, "BarButtonItem2")
        Me.BarButtonItem2.Id = 0
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'BarButtonItem3
        '
        resources.ApplyResources(Me.BarButtonItem3, "BarButtonItem3")
        Me.BarButtonItem3.Id = 3
        Me.BarButtonItem3.Name = "BarButtonItem3"
        '
        'BarButtonItem4
        '
        resources.ApplyResources(Me.BarButtonItem4, "BarButtonItem4")
        Me.BarButtonItem4.Id = 22
        Me.BarButtonItem4.Name = "BarButtonItem4"
        '
        'BarButtonItem5
        '
        resources.ApplyResources(Me.BarButtonItem5, "BarButtonItem5")
        Me.BarButtonItem5.Id = 23
        Me.BarButtonItem5.Name = "BarButtonItem5"
        '
        'BarButtonItem6
        '
        resources.ApplyResources(Me.BarButtonItem6, "BarButtonItem6")
        Me.BarButtonItem6.Id = 24
        Me.BarButtonItem6.Name = "BarButtonItem6"
        '
        'lkpProfile
        '
        resources.ApplyResources(Me.lkpProfile, "lkpProfile")
        Me.lkpProfile.Name = "lkpProfile"
        Me.lkpProfile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpProfile.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpProfile.Properties.NullText = resources.GetString("lkpProfile.Properties.NullText")
        '
        'txtFileName
        '
        resources.ApplyResources(Me.txtFileName, "txtFileName")
        Me.txtFileName.Name = "txtFileName"
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'chkPublic
        '
        resources.ApplyResources(Me.chkPublic, "chkPublic")
        Me.chkPublic.Name = "chkPublic"
        Me.chkPublic.Properties.Caption = resources.GetString("chkPublic.Properties.Caption")
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        '
        'dvListExport
        '
        Me.dvListExport.ExpandAll = False
        Me.dvListExport.ExportFileName = "FilenameTemplate"
        Me.dvListExport.GrdPrint = Me.gdFileTemplate
        resources.ApplyResources(Me.dvListExport, "dvListExport")
        Me.dvListExport.Name = "dvListExport"
        '
        'frmFilenameTemplate
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.dvListExport)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.pnlEntry)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.gdFileTemplate)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFilenameTemplate"
        Me.ShowInTaskbar = False
        CType(Me.gdFileTemplate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvFileTemplate, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlEntry, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlEntry.ResumeLayout(False)
        Me.pnlEntry.PerformLayout()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFileName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPublic.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gdFileTemplate As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvFileTemplate As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnDelete As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnEdit As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnAdd As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pnlEntry As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lkpProfile As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents txtFileName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkPublic As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbstIndex As DevExpress.XtraBars.BarSubItem
    Friend WithEvents tbstDate As DevExpress.XtraBars.BarSubItem
    Friend WithEvents popbtnDDMMYYYY As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnMMDDYYYY As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnYYYYMMDD As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnDD As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnDDD As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnMM As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnMMM As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnYY As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnYYYY As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem3 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbstTime As DevExpress.XtraBars.BarSubItem
    Friend WithEvents popbtnHHmmss As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnhhmmsstt As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnHH As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnhh1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnmm1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnss As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtntt As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnOriginalflnm As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem4 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem5 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem6 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnfolderseptr As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents PopupMenu1 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents btnIndex As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents dvListExport As dvListExportAs.dvListExportas
End Class
