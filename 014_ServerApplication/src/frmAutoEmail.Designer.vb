<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAutoEmail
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAutoEmail))
        Dim TaskSchedulerWindow1 As obveFen.WindowsTaskScheduler = New obveFen.WindowsTaskScheduler()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem2 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem3 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem4 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem5 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem()
        Me.BarStaticItem1 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem2 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarStaticItem3 = New DevExpress.XtraBars.BarStaticItem()
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit2 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.BarEditItem2 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemTextEdit3 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.BarLinkContainerItem1 = New DevExpress.XtraBars.BarLinkContainerItem()
        Me.BarEditItem3 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemColorEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemColorEdit()
        Me.BarEditItem4 = New DevExpress.XtraBars.BarEditItem()
        Me.RepositoryItemFontEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemFontEdit()
        Me.BarButtonItem7 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem8 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem9 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem10 = New DevExpress.XtraBars.BarButtonItem()
        Me.BarButtonItem6 = New DevExpress.XtraBars.BarButtonItem()
        Me.RepositoryItemTextEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        Me.imglstMain = New DevExpress.Utils.ImageCollection(Me.components)
        Me.ObveFen1 = New obveFen.obveFen()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemColorEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemFontEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.imglstMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'BarManager1
        '
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BarButtonItem1, Me.BarButtonItem2, Me.BarButtonItem3, Me.BarButtonItem4, Me.BarButtonItem5, Me.BarSubItem1, Me.BarStaticItem1, Me.BarStaticItem2, Me.BarStaticItem3, Me.BarEditItem1, Me.BarEditItem2, Me.BarLinkContainerItem1, Me.BarEditItem3, Me.BarEditItem4, Me.BarButtonItem7, Me.BarButtonItem8, Me.BarButtonItem9, Me.BarButtonItem10, Me.BarButtonItem6})
        Me.BarManager1.MaxItemId = 25
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemTextEdit1, Me.RepositoryItemTextEdit2, Me.RepositoryItemTextEdit3, Me.RepositoryItemColorEdit1, Me.RepositoryItemFontEdit1})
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
        Me.BarButtonItem1.ImageOptions.ImageIndex = CType(resources.GetObject("BarButtonItem1.ImageOptions.ImageIndex"), Integer)
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'BarButtonItem2
        '
        resources.ApplyResources(Me.BarButtonItem2, "BarButtonItem2")
        Me.BarButtonItem2.Id = 1
        Me.BarButtonItem2.ImageOptions.ImageIndex = CType(resources.GetObject("BarButtonItem2.ImageOptions.ImageIndex"), Integer)
        Me.BarButtonItem2.Name = "BarButtonItem2"
        '
        'BarButtonItem3
        '
        resources.ApplyResources(Me.BarButtonItem3, "BarButtonItem3")
        Me.BarButtonItem3.Id = 2
        Me.BarButtonItem3.Name = "BarButtonItem3"
        '
        'BarButtonItem4
        '
        resources.ApplyResources(Me.BarButtonItem4, "BarButtonItem4")
        Me.BarButtonItem4.Id = 3
        Me.BarButtonItem4.Name = "BarButtonItem4"
        '
        'BarButtonItem5
        '
        resources.ApplyResources(Me.BarButtonItem5, "BarButtonItem5")
        Me.BarButtonItem5.Id = 4
        Me.BarButtonItem5.Name = "BarButtonItem5"
        '
        'BarSubItem1
        '
        resources.ApplyResources(Me.BarSubItem1, "BarSubItem1")
        Me.BarSubItem1.Id = 6
        Me.BarSubItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem1), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem2), New DevExpress.XtraBars.LinkPersistInfo(Me.BarStaticItem3)})
        Me.BarSubItem1.Name = "BarSubItem1"
        '
        'BarStaticItem1
        '
        resources.ApplyResources(Me.BarStaticItem1, "BarStaticItem1")
        Me.BarStaticItem1.Id = 7
        Me.BarStaticItem1.Name = "BarStaticItem1"
        '
        'BarStaticItem2
        '
        resources.ApplyResources(Me.BarStaticItem2, "BarStaticItem2")
        Me.BarStaticItem2.Id = 8
        Me.BarStaticItem2.Name = "BarStaticItem2"
        '
        'BarStaticItem3
        '
        resources.ApplyResources(Me.BarStaticItem3, "BarStaticItem3")
        Me.BarStaticItem3.Id = 10
        Me.BarStaticItem3.Name = "BarStaticItem3"
        '
        'BarEditItem1
        '
        Me.BarEditItem1.Edit = Me.RepositoryItemTextEdit2
        Me.BarEditItem1.Id = 11
        Me.BarEditItem1.Name = "BarEditItem1"
        '
        'RepositoryItemTextEdit2
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit2, "RepositoryItemTextEdit2")
        Me.RepositoryItemTextEdit2.Name = "RepositoryItemTextEdit2"
        '
        'BarEditItem2
        '
        resources.ApplyResources(Me.BarEditItem2, "BarEditItem2")
        Me.BarEditItem2.Edit = Me.RepositoryItemTextEdit3
        Me.BarEditItem2.Id = 12
        Me.BarEditItem2.Name = "BarEditItem2"
        '
        'RepositoryItemTextEdit3
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit3, "RepositoryItemTextEdit3")
        Me.RepositoryItemTextEdit3.Name = "RepositoryItemTextEdit3"
        '
        'BarLinkContainerItem1
        '
        resources.ApplyResources(Me.BarLinkContainerItem1, "BarLinkContainerItem1")
        Me.BarLinkContainerItem1.Id = 13
        Me.BarLinkContainerItem1.Name = "BarLinkContainerItem1"
        '
        'BarEditItem3
        '
        resources.ApplyResources(Me.BarEditItem3, "BarEditItem3")
        Me.BarEditItem3.Edit = Me.RepositoryItemColorEdit1
        Me.BarEditItem3.Id = 15
        Me.BarEditItem3.Name = "BarEditItem3"
        '
        'RepositoryItemColorEdit1
        '
        resources.ApplyResources(Me.RepositoryItemColorEdit1, "RepositoryItemColorEdit1")
        Me.RepositoryItemColorEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("RepositoryItemColorEdit1.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryItemColorEdit1.Name = "RepositoryItemColorEdit1"
        Me.RepositoryItemColorEdit1.NullColor = System.Drawing.Color.Empty
        '
        'BarEditItem4
        '
        resources.ApplyResources(Me.BarEditItem4, "BarEditItem4")
        Me.BarEditItem4.Edit = Me.RepositoryItemFontEdit1
        Me.BarEditItem4.Id = 16
        Me.BarEditItem4.Name = "BarEditItem4"
        '
        'RepositoryItemFontEdit1
        '
        resources.ApplyResources(Me.RepositoryItemFontEdit1, "RepositoryItemFontEdit1")
        Me.RepositoryItemFontEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("RepositoryItemFontEdit1.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryItemFontEdit1.Name = "RepositoryItemFontEdit1"
        '
        'BarButtonItem7
        '
        resources.ApplyResources(Me.BarButtonItem7, "BarButtonItem7")
        Me.BarButtonItem7.Id = 17
        Me.BarButtonItem7.Name = "BarButtonItem7"
        '
        'BarButtonItem8
        '
        resources.ApplyResources(Me.BarButtonItem8, "BarButtonItem8")
        Me.BarButtonItem8.Id = 18
        Me.BarButtonItem8.Name = "BarButtonItem8"
        '
        'BarButtonItem9
        '
        resources.ApplyResources(Me.BarButtonItem9, "BarButtonItem9")
        Me.BarButtonItem9.Id = 19
        Me.BarButtonItem9.Name = "BarButtonItem9"
        '
        'BarButtonItem10
        '
        resources.ApplyResources(Me.BarButtonItem10, "BarButtonItem10")
        Me.BarButtonItem10.Id = 20
        Me.BarButtonItem10.Name = "BarButtonItem10"
        '
        'BarButtonItem6
        '
        resources.ApplyResources(Me.BarButtonItem6, "BarButtonItem6")
        Me.BarButtonItem6.Id = 24
        Me.BarButtonItem6.Name = "BarButtonItem6"
        '
        'RepositoryItemTextEdit1
        '
        resources.ApplyResources(Me.RepositoryItemTextEdit1, "RepositoryItemTextEdit1")
        Me.RepositoryItemTextEdit1.Name = "RepositoryItemTextEdit1"
        '
        'imglstMain
        '
        Me.imglstMain.ImageStream = CType(resources.GetObject("imglstMain.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imglstMain.Images.SetKeyName(0, "File.png")
        Me.imglstMain.Images.SetKeyName(1, "FolderClosed_16.png")
        Me.imglstMain.Images.SetKeyName(2, "FolderOpen.png")
        Me.imglstMain.Images.SetKeyName(3, "doc_repositery2_16.png")
        Me.imglstMain.Images.SetKeyName(4, "desktop_16.png")
        Me.imglstMain.Images.SetKeyName(5, "drive_floppy_16.png")
        Me.imglstMain.Images.SetKeyName(6, "my_computer_16.png")
        Me.imglstMain.Images.SetKeyName(7, "mynetwork_16.png")
        Me.imglstMain.Images.SetKeyName(8, "upfolder_16.png")
        Me.imglstMain.Images.SetKeyName(9, "entirenetwork_16.png")
        Me.imglstMain.Images.SetKeyName(10, "microsoft_windows_network_16.png")
        Me.imglstMain.Images.SetKeyName(11, "entirenetwork_16.png")
        Me.imglstMain.Images.SetKeyName(12, "workgroup_16.png")
        Me.imglstMain.Images.SetKeyName(13, "My Documents.PNG")
        Me.imglstMain.Images.SetKeyName(14, "SaveSearch.png")
        Me.imglstMain.Images.SetKeyName(15, "redlock_FolderClosed_16.png")
        Me.imglstMain.Images.SetKeyName(16, "redlock_FolderOpened_16.png")
        Me.imglstMain.Images.SetKeyName(17, "shared_FolderClosed_16.png")
        Me.imglstMain.Images.SetKeyName(18, "shared_FolderOpened_16.png")
        Me.imglstMain.Images.SetKeyName(19, "repository2.png")
        Me.imglstMain.Images.SetKeyName(20, "greenlock_FolderClosed_16.png")
        Me.imglstMain.Images.SetKeyName(21, "greenock_FolderOpened_16.png")
        Me.imglstMain.Images.SetKeyName(22, "doc_repositery_16.png")
        Me.imglstMain.Images.SetKeyName(23, "drive_removable_16.png")
        Me.imglstMain.Images.SetKeyName(24, "server_watch_folder_16x16 (2).png")
        Me.imglstMain.Images.SetKeyName(25, "local_folder.png")
        Me.imglstMain.Images.SetKeyName(26, "MyDocuments.png")
        Me.imglstMain.Images.SetKeyName(27, "watch_folder.png")
        Me.imglstMain.Images.SetKeyName(28, "savesearchlock1.png")
        Me.imglstMain.Images.SetKeyName(29, "checkout_docx-1.png")
        Me.imglstMain.Images.SetKeyName(30, "1workspace_user_medium.png")
        Me.imglstMain.Images.SetKeyName(31, "favFolder-1.png")
        Me.imglstMain.Images.SetKeyName(32, "favFile-1blu.png")
        Me.imglstMain.Images.SetKeyName(33, "accessed-doc-2.png")
        Me.imglstMain.Images.SetKeyName(34, "created-doc.png")
        Me.imglstMain.Images.SetKeyName(35, "accessed-doc-1.png")
        Me.imglstMain.Images.SetKeyName(36, "new-doc.png")
        '
        'ObveFen1
        '
        Me.ObveFen1.ConnectionString = ""
        Me.ObveFen1.ControlUseAt = obveFen.MainModule.UseAt.Server
        resources.ApplyResources(Me.ObveFen1, "ObveFen1")
        Me.ObveFen1.Mode = obveFen.EmailFileOpenMode.ADD
        Me.ObveFen1.Name = "ObveFen1"
        TaskSchedulerWindow1.blnCreateSchedule = False
        TaskSchedulerWindow1.EmailResendTime = Nothing
        TaskSchedulerWindow1.JobId = 0
        TaskSchedulerWindow1.JobName = Nothing
        TaskSchedulerWindow1.MonthDay = 0
        TaskSchedulerWindow1.OpenMode = False
        TaskSchedulerWindow1.RunJob = 0
        TaskSchedulerWindow1.SendEmailInterval = obveFen.EmailInterval.Days
        TaskSchedulerWindow1.TaskName = Nothing
        TaskSchedulerWindow1.TimeFormat = obveFen.DayTimeformat.AM
        TaskSchedulerWindow1.WeekDay = 0
        Me.ObveFen1.ObjWindowScheduler = TaskSchedulerWindow1
        Me.ObveFen1.strUserID = Nothing
        Me.ObveFen1.strUserName = Nothing
        '
        'frmAutoEmail
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.ObveFen1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.IconOptions.Icon = CType(resources.GetObject("frmAutoEmail.IconOptions.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAutoEmail"
        Me.KeyPreview = True
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemColorEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemFontEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemTextEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.imglstMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents imglstMain As DevExpress.Utils.ImageCollection
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem3 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem4 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem5 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarEditItem3 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemColorEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemColorEdit
    Friend WithEvents BarEditItem4 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemFontEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemFontEdit
    Friend WithEvents BarButtonItem8 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem9 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem10 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarStaticItem1 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem2 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem3 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarEditItem1 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents BarEditItem2 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit3 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents BarLinkContainerItem1 As DevExpress.XtraBars.BarLinkContainerItem
    Friend WithEvents BarButtonItem7 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents BarButtonItem6 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ObveFen1 As obveFen.obveFen
End Class
