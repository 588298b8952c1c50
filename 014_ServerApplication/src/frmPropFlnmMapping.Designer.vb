<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPropFlnmMapping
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPropFlnmMapping))
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnsave = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.PanelControl4 = New DevExpress.XtraEditors.PanelControl()
        Me.txtDocnote = New DevExpress.XtraEditors.MemoEdit()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.chklockdocnotes = New DevExpress.XtraEditors.CheckEdit()
        Me.txtFileDesc = New DevExpress.XtraEditors.MemoEdit()
        Me.chklockfiledesc = New DevExpress.XtraEditors.CheckEdit()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.txtDynLocation = New DevExpress.XtraEditors.TextEdit()
        Me.btnBaseLocation = New DevExpress.XtraEditors.ButtonEdit()
        Me.LabelControl9 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.txtFileName = New DevExpress.XtraEditors.MemoEdit()
        Me.chklockflnm = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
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
        Me.btnFolderSeprt = New DevExpress.XtraBars.BarButtonItem()
        Me.BarManager2 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.BarDockControl1 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl2 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl3 = New DevExpress.XtraBars.BarDockControl()
        Me.BarDockControl4 = New DevExpress.XtraBars.BarDockControl()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem3 = New DevExpress.XtraBars.BarButtonItem()
        Me.PopupMenu2 = New DevExpress.XtraBars.PopupMenu(Me.components)
        Me.BarButtonItem11 = New DevExpress.XtraBars.BarButtonItem()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl4.SuspendLayout()
        CType(Me.txtDocnote.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chklockdocnotes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFileDesc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chklockfiledesc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.txtDynLocation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnBaseLocation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFileName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chklockflnm.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'LabelControl3
        '
        Me.LabelControl3.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'btnsave
        '
        resources.ApplyResources(Me.btnsave, "btnsave")
        Me.btnsave.Name = "btnsave"
        '
        'PanelControl1
        '
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.LabelControl5)
        Me.PanelControl1.Controls.Add(Me.PanelControl4)
        Me.PanelControl1.Controls.Add(Me.PanelControl2)
        Me.PanelControl1.Controls.Add(Me.LabelControl4)
        Me.PanelControl1.Controls.Add(Me.btnIndex)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'LabelControl5
        '
        resources.ApplyResources(Me.LabelControl5, "LabelControl5")
        Me.LabelControl5.Name = "LabelControl5"
        '
        'PanelControl4
        '
        Me.PanelControl4.Controls.Add(Me.txtDocnote)
        Me.PanelControl4.Controls.Add(Me.chklockdocnotes)
        Me.PanelControl4.Controls.Add(Me.txtFileDesc)
        Me.PanelControl4.Controls.Add(Me.LabelControl2)
        Me.PanelControl4.Controls.Add(Me.chklockfiledesc)
        Me.PanelControl4.Controls.Add(Me.LabelControl1)
        resources.ApplyResources(Me.PanelControl4, "PanelControl4")
        Me.PanelControl4.Name = "PanelControl4"
        '
        'txtDocnote
        '
        resources.ApplyResources(Me.txtDocnote, "txtDocnote")
        Me.txtDocnote.MenuManager = Me.BarManager1
        Me.txtDocnote.Name = "txtDocnote"
        Me.txtDocnote.Properties.MaxLength = 2000
        '
        'BarManager1
        '
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItem1})
        Me.BarManager1.MaxItemId = 1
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
        'BarButtonItem1
        '
        resources.ApplyResources(Me.BarButtonItem1, "BarButtonItem1")
        Me.BarButtonItem1.Id = 0
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'chklockdocnotes
        '
        resources.ApplyResources(Me.chklockdocnotes, "chklockdocnotes")
        Me.chklockdocnotes.MenuManager = Me.BarManager1
        Me.chklockdocnotes.Name = "chklockdocnotes"
        Me.chklockdocnotes.Properties.Caption = resources.GetString("chklockdocnotes.Properties.Caption")
        '
        'txtFileDesc
        '
        resources.ApplyResources(Me.txtFileDesc, "txtFileDesc")
        Me.txtFileDesc.MenuManager = Me.BarManager1
        Me.txtFileDesc.Name = "txtFileDesc"
        Me.txtFileDesc.Properties.MaxLength = 2000
        '
        'chklockfiledesc
        '
        resources.ApplyResources(Me.chklockfiledesc, "chklockfiledesc")
        Me.chklockfiledesc.MenuManager = Me.BarManager1
        Me.chklockfiledesc.Name = "chklockfiledesc"
        Me.chklockfiledesc.Properties.Caption = resources.GetString("chklockfiledesc.Properties.Caption")
        '
        'PanelControl2
        '
        Me.PanelControl2.Controls.Add(Me.txtDynLocation)
        Me.PanelControl2.Controls.Add(Me.btnBaseLocation)
        Me.PanelControl2.Controls.Add(Me.LabelControl9)
        Me.PanelControl2.Controls.Add(Me.LabelControl8)
        Me.PanelControl2.Controls.Add(Me.LabelControl7)
        Me.PanelControl2.Controls.Add(Me.LabelControl6)
        Me.PanelControl2.Controls.Add(Me.txtFileName)
        Me.PanelControl2.Controls.Add(Me.chklockflnm)
        Me.PanelControl2.Controls.Add(Me.LabelControl3)
        resources.ApplyResources(Me.PanelControl2, "PanelControl2")
        Me.PanelControl2.Name = "PanelControl2"
        '
        'txtDynLocation
        '
        resources.ApplyResources(Me.txtDynLocation, "txtDynLocation")
        Me.txtDynLocation.MenuManager = Me.BarManager1
        Me.txtDynLocation.Name = "txtDynLocation"
        '
        'btnBaseLocation
        '
        resources.ApplyResources(Me.btnBaseLocation, "btnBaseLocation")
        Me.btnBaseLocation.MenuManager = Me.BarManager1
        Me.btnBaseLocation.Name = "btnBaseLocation"
        Me.btnBaseLocation.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(), New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("btnBaseLocation.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        '
        'LabelControl9
        '
        resources.ApplyResources(Me.LabelControl9, "LabelControl9")
        Me.LabelControl9.Name = "LabelControl9"
        '
        'LabelControl8
        '
        Me.LabelControl8.AllowHtmlString = True
        resources.ApplyResources(Me.LabelControl8, "LabelControl8")
        Me.LabelControl8.Name = "LabelControl8"
        '
        'LabelControl7
        '
        resources.ApplyResources(Me.LabelControl7, "LabelControl7")
        Me.LabelControl7.Name = "LabelControl7"
        '
        'LabelControl6
        '
        resources.ApplyResources(Me.LabelControl6, "LabelControl6")
        Me.LabelControl6.Name = "LabelControl6"
        '
        'txtFileName
        '
        resources.ApplyResources(Me.txtFileName, "txtFileName")
        Me.txtFileName.MenuManager = Me.BarManager1
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Properties.MaxLength = 2000
        Me.txtFileName.Properties.ScrollBars = System.Windows.Forms.ScrollBars.None
        '
        'chklockflnm
        '
        resources.ApplyResources(Me.chklockflnm, "chklockflnm")
        Me.chklockflnm.MenuManager = Me.BarManager1
        Me.chklockflnm.Name = "chklockflnm"
        Me.chklockflnm.Properties.Caption = resources.GetString("chklockflnm.Properties.Caption")
        '
        'LabelControl4
        '
        resources.ApplyResources(Me.LabelControl4, "LabelControl4")
        Me.LabelControl4.Name = "LabelControl4"
        '
        'btnIndex
        '
        Me.btnIndex.DropDownControl = Me.PopupMenu1
        resources.ApplyResources(Me.btnIndex, "btnIndex")
        Me.btnIndex.Name = "btnIndex"
        '
        'PopupMenu1
        '
        Me.PopupMenu1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.tbstIndex), New DevExpress.XtraBars.LinkPersistInfo(Me.tbstDate), New DevExpress.XtraBars.LinkPersistInfo(Me.tbstTime), New DevExpress.XtraBars.LinkPersistInfo(Me.tbtnOriginalflnm), New DevExpress.XtraBars.LinkPersistInfo(Me.btnFolderSeprt)})
        Me.PopupMenu1.Manager = Me.BarManager2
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
        'btnFolderSeprt
        '
        resources.ApplyResources(Me.btnFolderSeprt, "btnFolderSeprt")
        Me.btnFolderSeprt.Id = 22
        Me.btnFolderSeprt.Name = "btnFolderSeprt"
        '
        'BarManager2
        '
        Me.BarManager2.DockControls.Add(Me.BarDockControl1)
        Me.BarManager2.DockControls.Add(Me.BarDockControl2)
        Me.BarManager2.DockControls.Add(Me.BarDockControl3)
        Me.BarManager2.DockControls.Add(Me.BarDockControl4)
        Me.BarManager2.Form = Me
        Me.BarManager2.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItem2, Me.tbstIndex, Me.tbstDate, Me.BarButtonItem3, Me.tbstTime, Me.popbtnHHmmss, Me.popbtnhhmmsstt, Me.popbtnHH, Me.popbtnhh1, Me.popbtnmm1, Me.popbtnss, Me.popbtntt, Me.popbtnDDMMYYYY, Me.popbtnMMDDYYYY, Me.popbtnYYYYMMDD, Me.popbtnDD, Me.popbtnDDD, Me.popbtnMM, Me.popbtnMMM, Me.popbtnYY, Me.popbtnYYYY, Me.tbtnOriginalflnm, Me.btnFolderSeprt})
        Me.BarManager2.MaxItemId = 23
        '
        'BarDockControl1
        '
        Me.BarDockControl1.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl1, "BarDockControl1")
        Me.BarDockControl1.Manager = Me.BarManager2
        '
        'BarDockControl2
        '
        Me.BarDockControl2.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl2, "BarDockControl2")
        Me.BarDockControl2.Manager = Me.BarManager2
        '
        'BarDockControl3
        '
        Me.BarDockControl3.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl3, "BarDockControl3")
        Me.BarDockControl3.Manager = Me.BarManager2
        '
        'BarDockControl4
        '
        Me.BarDockControl4.CausesValidation = False
        resources.ApplyResources(Me.BarDockControl4, "BarDockControl4")
        Me.BarDockControl4.Manager = Me.BarManager2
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
        'PopupMenu2
        '
        Me.PopupMenu2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem1)})
        Me.PopupMenu2.Manager = Me.BarManager1
        Me.PopupMenu2.Name = "PopupMenu2"
        '
        'BarButtonItem11
        '
        resources.ApplyResources(Me.BarButtonItem11, "BarButtonItem11")
        Me.BarButtonItem11.Id = 12
        Me.BarButtonItem11.Name = "BarButtonItem11"
        '
        'frmPropFlnmMapping
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.btnsave)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Controls.Add(Me.BarDockControl3)
        Me.Controls.Add(Me.BarDockControl4)
        Me.Controls.Add(Me.BarDockControl2)
        Me.Controls.Add(Me.BarDockControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPropFlnmMapping"
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.PanelControl4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl4.ResumeLayout(False)
        Me.PanelControl4.PerformLayout()
        CType(Me.txtDocnote.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chklockdocnotes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFileDesc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chklockfiledesc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        Me.PanelControl2.PerformLayout()
        CType(Me.txtDynLocation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnBaseLocation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFileName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chklockflnm.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PopupMenu2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnsave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnIndex As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents PopupMenu1 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents PopupMenu2 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl3 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl4 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl2 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarDockControl1 As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarManager2 As DevExpress.XtraBars.BarManager
    Friend WithEvents PanelControl4 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents chklockfiledesc As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chklockdocnotes As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents chklockflnm As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtFileDesc As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents txtDocnote As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents txtFileName As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents tbstIndex As DevExpress.XtraBars.BarSubItem
    Friend WithEvents tbstDate As DevExpress.XtraBars.BarSubItem
    Friend WithEvents tbstTime As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarButtonItem3 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnDDMMYYYY As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnMMDDYYYY As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnYYYYMMDD As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnDD As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnDDD As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnMM As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnMMM As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnYY As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnYYYY As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnHHmmss As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnhhmmsstt As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnHH As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnhh1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnmm1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtnss As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popbtntt As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem11 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents tbtnOriginalflnm As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtDynLocation As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnBaseLocation As DevExpress.XtraEditors.ButtonEdit
    Friend WithEvents btnFolderSeprt As DevExpress.XtraBars.BarButtonItem
End Class
