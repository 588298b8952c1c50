<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DVUserLog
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
        Me.tcUserLog = New DevExpress.XtraTab.XtraTabControl()
        Me.tpUserLog = New DevExpress.XtraTab.XtraTabPage()
        Me.PanelControl2 = New DevExpress.XtraEditors.PanelControl()
        Me.dtUserLogEdit = New DevExpress.XtraEditors.DateEdit()
        Me.lblDeleteLogs = New DevExpress.XtraEditors.LabelControl()
        Me.dvExportConnectionLog = New dvListExportAs.dvListExportas()
        Me.gdUserLog = New DevExpress.XtraGrid.GridControl()
        Me.gvUserLog = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridView8 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridView9 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnDeleteUserLog = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.lblUserLog = New DevExpress.XtraEditors.LabelControl()
        Me.tpClient = New DevExpress.XtraTab.XtraTabPage()
        Me.gpUser = New DevExpress.XtraEditors.GroupControl()
        Me.gdUserList = New DevExpress.XtraGrid.GridControl()
        Me.gvUserList = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.btnRefreshUser = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDelete = New DevExpress.XtraEditors.SimpleButton()
        Me.dvExportConnectedUsers = New dvListExportAs.dvListExportas()
        Me.lblConnectedUserCntAns = New DevExpress.XtraEditors.LabelControl()
        Me.lblConnectedUserCnt = New DevExpress.XtraEditors.LabelControl()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        CType(Me.tcUserLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcUserLog.SuspendLayout()
        Me.tpUserLog.SuspendLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl2.SuspendLayout()
        CType(Me.dtUserLogEdit.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dtUserLogEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gdUserLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvUserLog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        Me.tpClient.SuspendLayout()
        CType(Me.gpUser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpUser.SuspendLayout()
        CType(Me.gdUserList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvUserList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl3.SuspendLayout()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tcUserLog
        '
        Me.tcUserLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcUserLog.HeaderAutoFill = DevExpress.Utils.DefaultBoolean.[True]
        Me.tcUserLog.Location = New System.Drawing.Point(0, 0)
        Me.tcUserLog.MultiLine = DevExpress.Utils.DefaultBoolean.[True]
        Me.tcUserLog.Name = "tcUserLog"
        Me.tcUserLog.Padding = New System.Windows.Forms.Padding(2)
        Me.tcUserLog.SelectedTabPage = Me.tpUserLog
        Me.tcUserLog.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[False]
        Me.tcUserLog.Size = New System.Drawing.Size(534, 493)
        Me.tcUserLog.TabIndex = 1
        Me.tcUserLog.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpUserLog, Me.tpClient})
        '
        'tpUserLog
        '
        Me.tpUserLog.Controls.Add(Me.PanelControl2)
        Me.tpUserLog.Controls.Add(Me.PanelControl1)
        Me.tpUserLog.Controls.Add(Me.lblUserLog)
        Me.tpUserLog.Name = "tpUserLog"
        Me.tpUserLog.Size = New System.Drawing.Size(526, 485)
        Me.tpUserLog.Tag = "USERLOG"
        Me.tpUserLog.Text = "User Log"
        '
        'PanelControl2
        '
        Me.PanelControl2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelControl2.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl2.Controls.Add(Me.dtUserLogEdit)
        Me.PanelControl2.Controls.Add(Me.lblDeleteLogs)
        Me.PanelControl2.Controls.Add(Me.dvExportConnectionLog)
        Me.PanelControl2.Controls.Add(Me.btnDeleteUserLog)
        Me.PanelControl2.Location = New System.Drawing.Point(3, 25)
        Me.PanelControl2.Name = "PanelControl2"
        Me.PanelControl2.Size = New System.Drawing.Size(520, 30)
        Me.PanelControl2.TabIndex = 16
        '
        'dtUserLogEdit
        '
        Me.dtUserLogEdit.EditValue = Nothing
        Me.dtUserLogEdit.Location = New System.Drawing.Point(105, 5)
        Me.dtUserLogEdit.Name = "dtUserLogEdit"
        Me.dtUserLogEdit.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.dtUserLogEdit.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.dtUserLogEdit.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        Me.dtUserLogEdit.Size = New System.Drawing.Size(95, 20)
        Me.dtUserLogEdit.TabIndex = 12
        '
        'lblDeleteLogs
        '
        Me.lblDeleteLogs.Location = New System.Drawing.Point(5, 8)
        Me.lblDeleteLogs.Name = "lblDeleteLogs"
        Me.lblDeleteLogs.Size = New System.Drawing.Size(97, 13)
        Me.lblDeleteLogs.TabIndex = 14
        Me.lblDeleteLogs.Text = "Delete log before"
        '
        'dvExportConnectionLog
        '
        Me.dvExportConnectionLog.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.dvExportConnectionLog.ExpandAll = False
        Me.dvExportConnectionLog.ExportFileName = "Melranex"
        Me.dvExportConnectionLog.GrdPrint = Me.gdUserLog
        Me.dvExportConnectionLog.Location = New System.Drawing.Point(425, 5)
        Me.dvExportConnectionLog.Name = "dvExportConnectionLog"
        Me.dvExportConnectionLog.Size = New System.Drawing.Size(56, 22)
        Me.dvExportConnectionLog.TabIndex = 14
        '
        'gdUserLog
        '
        Me.gdUserLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gdUserLog.Location = New System.Drawing.Point(0, 0)
        Me.gdUserLog.MainView = Me.gvUserLog
        Me.gdUserLog.Margin = New System.Windows.Forms.Padding(3, 40, 3, 3)
        Me.gdUserLog.Name = "gdUserLog"
        Me.gdUserLog.Size = New System.Drawing.Size(520, 420)
        Me.gdUserLog.TabIndex = 15
        Me.gdUserLog.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvUserLog, Me.GridView8, Me.GridView9})
        '
        'gvUserLog
        '
        Me.gvUserLog.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvUserLog.GridControl = Me.gdUserLog
        Me.gvUserLog.Name = "gvUserLog"
        Me.gvUserLog.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvUserLog.OptionsBehavior.KeepFocusedRowOnUpdate = False
        Me.gvUserLog.OptionsCustomization.AllowColumnMoving = False
        Me.gvUserLog.OptionsCustomization.AllowGroup = False
        Me.gvUserLog.OptionsMenu.EnableColumnMenu = False
        Me.gvUserLog.OptionsMenu.EnableFooterMenu = False
        Me.gvUserLog.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvUserLog.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvUserLog.OptionsView.ColumnAutoWidth = False
        Me.gvUserLog.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvUserLog.OptionsView.ShowGroupPanel = False
        Me.gvUserLog.OptionsView.ShowIndicator = False
        '
        'GridView8
        '
        Me.GridView8.GridControl = Me.gdUserLog
        Me.GridView8.Name = "GridView8"
        Me.GridView8.OptionsBehavior.AllowIncrementalSearch = True
        '
        'GridView9
        '
        Me.GridView9.GridControl = Me.gdUserLog
        Me.GridView9.Name = "GridView9"
        Me.GridView9.OptionsBehavior.AllowIncrementalSearch = True
        '
        'btnDeleteUserLog
        '
        Me.btnDeleteUserLog.Enabled = False
        Me.btnDeleteUserLog.Location = New System.Drawing.Point(206, 4)
        Me.btnDeleteUserLog.Name = "btnDeleteUserLog"
        Me.btnDeleteUserLog.Size = New System.Drawing.Size(65, 21)
        Me.btnDeleteUserLog.TabIndex = 13
        Me.btnDeleteUserLog.Text = "Delete"
        '
        'PanelControl1
        '
        Me.PanelControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PanelControl1.Appearance.Options.UseBackColor = True
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.gdUserLog)
        Me.PanelControl1.Location = New System.Drawing.Point(3, 56)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(520, 420)
        Me.PanelControl1.TabIndex = 15
        '
        'lblUserLog
        '
        Me.lblUserLog.AllowHtmlString = True
        Me.lblUserLog.Location = New System.Drawing.Point(3, 6)
        Me.lblUserLog.Name = "lblUserLog"
        Me.lblUserLog.Size = New System.Drawing.Size(86, 13)
        Me.lblUserLog.TabIndex = 13
        Me.lblUserLog.Text = "<b><u>Connection Log</u></b>"
        '
        'tpClient
        '
        Me.tpClient.Controls.Add(Me.gpUser)
        Me.tpClient.Name = "tpClient"
        Me.tpClient.Size = New System.Drawing.Size(526, 485)
        Me.tpClient.Text = "Connected Users"
        '
        'gpUser
        '
        Me.gpUser.Controls.Add(Me.gdUserList)
        Me.gpUser.Controls.Add(Me.PanelControl3)
        Me.gpUser.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gpUser.Location = New System.Drawing.Point(0, 0)
        Me.gpUser.Name = "gpUser"
        Me.gpUser.Size = New System.Drawing.Size(526, 485)
        Me.gpUser.TabIndex = 1
        Me.gpUser.Text = "Connected Users"
        '
        'gdUserList
        '
        Me.gdUserList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gdUserList.Location = New System.Drawing.Point(2, 22)
        Me.gdUserList.MainView = Me.gvUserList
        Me.gdUserList.Name = "gdUserList"
        Me.gdUserList.Size = New System.Drawing.Size(522, 430)
        Me.gdUserList.TabIndex = 0
        Me.gdUserList.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvUserList})
        '
        'gvUserList
        '
        Me.gvUserList.GridControl = Me.gdUserList
        Me.gvUserList.Name = "gvUserList"
        Me.gvUserList.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvUserList.OptionsBehavior.Editable = False
        Me.gvUserList.OptionsCustomization.AllowColumnMoving = False
        Me.gvUserList.OptionsCustomization.AllowGroup = False
        Me.gvUserList.OptionsCustomization.AllowSort = False
        Me.gvUserList.OptionsFilter.AllowColumnMRUFilterList = False
        Me.gvUserList.OptionsMenu.EnableColumnMenu = False
        Me.gvUserList.OptionsMenu.EnableFooterMenu = False
        Me.gvUserList.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvUserList.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvUserList.OptionsView.ColumnAutoWidth = False
        Me.gvUserList.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvUserList.OptionsView.ShowGroupPanel = False
        Me.gvUserList.OptionsView.ShowIndicator = False
        Me.gvUserList.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'PanelControl3
        '
        Me.PanelControl3.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl3.Controls.Add(Me.btnRefreshUser)
        Me.PanelControl3.Controls.Add(Me.btnDelete)
        Me.PanelControl3.Controls.Add(Me.dvExportConnectedUsers)
        Me.PanelControl3.Controls.Add(Me.lblConnectedUserCntAns)
        Me.PanelControl3.Controls.Add(Me.lblConnectedUserCnt)
        Me.PanelControl3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelControl3.Location = New System.Drawing.Point(2, 452)
        Me.PanelControl3.Name = "PanelControl3"
        Me.PanelControl3.Size = New System.Drawing.Size(522, 31)
        Me.PanelControl3.TabIndex = 10
        '
        'btnRefreshUser
        '
        Me.btnRefreshUser.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnRefreshUser.ImageOptions.ImageIndex = 9
        Me.btnRefreshUser.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft
        Me.btnRefreshUser.Location = New System.Drawing.Point(339, 4)
        Me.btnRefreshUser.Name = "btnRefreshUser"
        Me.btnRefreshUser.Size = New System.Drawing.Size(71, 24)
        Me.btnRefreshUser.TabIndex = 14
        Me.btnRefreshUser.Tag = "Refresh"
        Me.btnRefreshUser.Text = "&Refresh"
        Me.btnRefreshUser.ToolTip = "Refresh"
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnDelete.Location = New System.Drawing.Point(416, 4)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(97, 24)
        Me.btnDelete.TabIndex = 13
        Me.btnDelete.Text = "&Clear Connection"
        '
        'dvExportConnectedUsers
        '
        Me.dvExportConnectedUsers.ExpandAll = False
        Me.dvExportConnectedUsers.ExportFileName = "Melranex"
        Me.dvExportConnectedUsers.GrdPrint = Me.gdUserList
        Me.dvExportConnectedUsers.Location = New System.Drawing.Point(4, 3)
        Me.dvExportConnectedUsers.Name = "dvExportConnectedUsers"
        Me.dvExportConnectedUsers.Size = New System.Drawing.Size(56, 23)
        Me.dvExportConnectedUsers.TabIndex = 12
        '
        'lblConnectedUserCntAns
        '
        Me.lblConnectedUserCntAns.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.lblConnectedUserCntAns.Location = New System.Drawing.Point(155, 8)
        Me.lblConnectedUserCntAns.Name = "lblConnectedUserCntAns"
        Me.lblConnectedUserCntAns.Size = New System.Drawing.Size(25, 13)
        Me.lblConnectedUserCntAns.TabIndex = 11
        '
        'lblConnectedUserCnt
        '
        Me.lblConnectedUserCnt.Location = New System.Drawing.Point(92, 8)
        Me.lblConnectedUserCnt.Name = "lblConnectedUserCnt"
        Me.lblConnectedUserCnt.Size = New System.Drawing.Size(58, 13)
        Me.lblConnectedUserCnt.TabIndex = 10
        Me.lblConnectedUserCnt.Text = "Total Users:"
        '
        'GridView1
        '
        Me.GridView1.Name = "GridView1"
        '
        'GridView2
        '
        Me.GridView2.Name = "GridView2"
        '
        'DVUserLog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.tcUserLog)
        Me.Name = "DVUserLog"
        Me.Size = New System.Drawing.Size(534, 493)
        CType(Me.tcUserLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcUserLog.ResumeLayout(False)
        Me.tpUserLog.ResumeLayout(False)
        Me.tpUserLog.PerformLayout()
        CType(Me.PanelControl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl2.ResumeLayout(False)
        Me.PanelControl2.PerformLayout()
        CType(Me.dtUserLogEdit.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dtUserLogEdit.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gdUserLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvUserLog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.tpClient.ResumeLayout(False)
        CType(Me.gpUser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpUser.ResumeLayout(False)
        CType(Me.gdUserList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvUserList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl3.ResumeLayout(False)
        Me.PanelControl3.PerformLayout()
        CType(Me.GridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tcUserLog As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tpUserLog As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents lblUserLog As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents tpClient As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents gpUser As DevExpress.XtraEditors.GroupControl
    Friend WithEvents gdUserList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvUserList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents dvExportConnectionLog As dvListExportAs.dvListExportas
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents gdUserLog As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvUserLog As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView8 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView9 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents dtUserLogEdit As DevExpress.XtraEditors.DateEdit
    Friend WithEvents lblDeleteLogs As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnDeleteUserLog As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnRefreshUser As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDelete As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents dvExportConnectedUsers As dvListExportAs.dvListExportas
    Friend WithEvents lblConnectedUserCntAns As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblConnectedUserCnt As DevExpress.XtraEditors.LabelControl

End Class
