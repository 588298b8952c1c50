<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmExternalSource
	Inherits DevExpress.XtraEditors.XtraForm

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()>
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	<System.Diagnostics.DebuggerStepThrough()>
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExternalSource))
		Dim GridLevelNode1 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
		Dim GridLevelNode2 As DevExpress.XtraGrid.GridLevelNode = New DevExpress.XtraGrid.GridLevelNode()
		Me.pnlSqlServer = New DevExpress.XtraEditors.PanelControl()
		Me.txtPassword = New DevExpress.XtraEditors.TextEdit()
		Me.txtUserName = New DevExpress.XtraEditors.TextEdit()
		Me.txtSqlServerName = New DevExpress.XtraEditors.TextEdit()
		Me.lblPassword = New DevExpress.XtraEditors.LabelControl()
		Me.lblSqlUserName = New DevExpress.XtraEditors.LabelControl()
		Me.lblSqlServerName = New DevExpress.XtraEditors.LabelControl()
		Me.pnlOtherDataSource = New DevExpress.XtraEditors.PanelControl()
		Me.txtOtherServerName = New DevExpress.XtraEditors.TextEdit()
		Me.lblDSNNameOther = New DevExpress.XtraEditors.LabelControl()
		Me.lblOtherServerName = New DevExpress.XtraEditors.LabelControl()
		Me.txtDsnName = New DevExpress.XtraEditors.TextEdit()
		Me.cmbProvider = New DevExpress.XtraEditors.ComboBoxEdit()
		Me.cmbDsnList = New DevExpress.XtraEditors.ComboBoxEdit()
		Me.txtOtherProductName = New DevExpress.XtraEditors.TextEdit()
		Me.lblDataSource = New DevExpress.XtraEditors.LabelControl()
		Me.lblProductName = New DevExpress.XtraEditors.LabelControl()
		Me.pnlTestQuery = New DevExpress.XtraEditors.PanelControl()
		Me.lblExample = New DevExpress.XtraEditors.LabelControl()
		Me.lblQuerySample3 = New System.Windows.Forms.Label()
		Me.lblQuerySample2 = New DevExpress.XtraEditors.LabelControl()
		Me.txttestQuery = New DevExpress.XtraEditors.MemoEdit()
		Me.lblQuerySample = New System.Windows.Forms.Label()
		Me.lblQuery = New DevExpress.XtraEditors.LabelControl()
		Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
		Me.btnTestQuery = New DevExpress.XtraEditors.SimpleButton()
		Me.gdResult = New DevExpress.XtraGrid.GridControl()
		Me.gvResult = New DevExpress.XtraGrid.Views.Grid.GridView()
		Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
		Me.lnkHelp = New DevExpress.XtraEditors.HyperLinkEdit()
		Me.btnExit = New DevExpress.XtraEditors.SimpleButton()
		CType(Me.pnlSqlServer, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlSqlServer.SuspendLayout()
		CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtUserName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtSqlServerName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pnlOtherDataSource, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlOtherDataSource.SuspendLayout()
		CType(Me.txtOtherServerName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtDsnName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmbProvider.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.cmbDsnList.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.txtOtherProductName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pnlTestQuery, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pnlTestQuery.SuspendLayout()
		CType(Me.txttestQuery.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.PanelControl1.SuspendLayout()
		CType(Me.gdResult, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.gvResult, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.lnkHelp.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'pnlSqlServer
		'
		Me.pnlSqlServer.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
		Me.pnlSqlServer.Controls.Add(Me.txtPassword)
		Me.pnlSqlServer.Controls.Add(Me.txtUserName)
		Me.pnlSqlServer.Controls.Add(Me.txtSqlServerName)
		Me.pnlSqlServer.Controls.Add(Me.lblPassword)
		Me.pnlSqlServer.Controls.Add(Me.lblSqlUserName)
		Me.pnlSqlServer.Controls.Add(Me.lblSqlServerName)
		resources.ApplyResources(Me.pnlSqlServer, "pnlSqlServer")
		Me.pnlSqlServer.Name = "pnlSqlServer"
		'
		'txtPassword
		'
		resources.ApplyResources(Me.txtPassword, "txtPassword")
		Me.txtPassword.Name = "txtPassword"
		Me.txtPassword.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		'
		'txtUserName
		'
		resources.ApplyResources(Me.txtUserName, "txtUserName")
		Me.txtUserName.Name = "txtUserName"
		'
		'txtSqlServerName
		'
		resources.ApplyResources(Me.txtSqlServerName, "txtSqlServerName")
		Me.txtSqlServerName.Name = "txtSqlServerName"
		'
		'lblPassword
		'
		resources.ApplyResources(Me.lblPassword, "lblPassword")
		Me.lblPassword.Name = "lblPassword"
		'
		'lblSqlUserName
		'
		resources.ApplyResources(Me.lblSqlUserName, "lblSqlUserName")
		Me.lblSqlUserName.Name = "lblSqlUserName"
		'
		'lblSqlServerName
		'
		resources.ApplyResources(Me.lblSqlServerName, "lblSqlServerName")
		Me.lblSqlServerName.Name = "lblSqlServerName"
		'
		'pnlOtherDataSource
		'
		Me.pnlOtherDataSource.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
		Me.pnlOtherDataSource.Controls.Add(Me.txtOtherServerName)
		Me.pnlOtherDataSource.Controls.Add(Me.lblDSNNameOther)
		Me.pnlOtherDataSource.Controls.Add(Me.lblOtherServerName)
		Me.pnlOtherDataSource.Controls.Add(Me.txtDsnName)
		resources.ApplyResources(Me.pnlOtherDataSource, "pnlOtherDataSource")
		Me.pnlOtherDataSource.Name = "pnlOtherDataSource"
		'
		'txtOtherServerName
		'
		resources.ApplyResources(Me.txtOtherServerName, "txtOtherServerName")
		Me.txtOtherServerName.Name = "txtOtherServerName"
		'
		'lblDSNNameOther
		'
		resources.ApplyResources(Me.lblDSNNameOther, "lblDSNNameOther")
		Me.lblDSNNameOther.Name = "lblDSNNameOther"
		'
		'lblOtherServerName
		'
		resources.ApplyResources(Me.lblOtherServerName, "lblOtherServerName")
		Me.lblOtherServerName.Name = "lblOtherServerName"
		'
		'txtDsnName
		'
		resources.ApplyResources(Me.txtDsnName, "txtDsnName")
		Me.txtDsnName.Name = "txtDsnName"
		'
		'cmbProvider
		'
		resources.ApplyResources(Me.cmbProvider, "cmbProvider")
		Me.cmbProvider.Name = "cmbProvider"
		Me.cmbProvider.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbProvider.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
		'
		'cmbDsnList
		'
		resources.ApplyResources(Me.cmbDsnList, "cmbDsnList")
		Me.cmbDsnList.Name = "cmbDsnList"
		Me.cmbDsnList.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbDsnList.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
		'
		'txtOtherProductName
		'
		resources.ApplyResources(Me.txtOtherProductName, "txtOtherProductName")
		Me.txtOtherProductName.Name = "txtOtherProductName"
		'
		'lblDataSource
		'
		resources.ApplyResources(Me.lblDataSource, "lblDataSource")
		Me.lblDataSource.Name = "lblDataSource"
		'
		'lblProductName
		'
		resources.ApplyResources(Me.lblProductName, "lblProductName")
		Me.lblProductName.Name = "lblProductName"
		'
		'pnlTestQuery
		'
		Me.pnlTestQuery.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
		Me.pnlTestQuery.Controls.Add(Me.lblExample)
		Me.pnlTestQuery.Controls.Add(Me.lblQuerySample3)
		Me.pnlTestQuery.Controls.Add(Me.lblQuerySample2)
		Me.pnlTestQuery.Controls.Add(Me.txttestQuery)
		Me.pnlTestQuery.Controls.Add(Me.lblQuerySample)
		Me.pnlTestQuery.Controls.Add(Me.lblQuery)
		resources.ApplyResources(Me.pnlTestQuery, "pnlTestQuery")
		Me.pnlTestQuery.Name = "pnlTestQuery"
		'
		'lblExample
		'
		Me.lblExample.Appearance.Font = CType(resources.GetObject("lblExample.Appearance.Font"), System.Drawing.Font)
		Me.lblExample.Appearance.ForeColor = System.Drawing.Color.Gray
		Me.lblExample.Appearance.Options.UseFont = True
		Me.lblExample.Appearance.Options.UseForeColor = True
		resources.ApplyResources(Me.lblExample, "lblExample")
		Me.lblExample.Name = "lblExample"
		'
		'lblQuerySample3
		'
		resources.ApplyResources(Me.lblQuerySample3, "lblQuerySample3")
		Me.lblQuerySample3.ForeColor = System.Drawing.Color.Gray
		Me.lblQuerySample3.Name = "lblQuerySample3"
		'
		'lblQuerySample2
		'
		Me.lblQuerySample2.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.lblQuerySample2.Appearance.Font = CType(resources.GetObject("lblQuerySample2.Appearance.Font"), System.Drawing.Font)
		Me.lblQuerySample2.Appearance.ForeColor = System.Drawing.Color.Gray
		Me.lblQuerySample2.Appearance.Options.UseBackColor = True
		Me.lblQuerySample2.Appearance.Options.UseFont = True
		Me.lblQuerySample2.Appearance.Options.UseForeColor = True
		resources.ApplyResources(Me.lblQuerySample2, "lblQuerySample2")
		Me.lblQuerySample2.Name = "lblQuerySample2"
		'
		'txttestQuery
		'
		resources.ApplyResources(Me.txttestQuery, "txttestQuery")
		Me.txttestQuery.Name = "txttestQuery"
		'
		'lblQuerySample
		'
		resources.ApplyResources(Me.lblQuerySample, "lblQuerySample")
		Me.lblQuerySample.BackColor = System.Drawing.Color.Transparent
		Me.lblQuerySample.ForeColor = System.Drawing.Color.Gray
		Me.lblQuerySample.Name = "lblQuerySample"
		'
		'lblQuery
		'
		resources.ApplyResources(Me.lblQuery, "lblQuery")
		Me.lblQuery.Name = "lblQuery"
		'
		'PanelControl1
		'
		Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple
		Me.PanelControl1.Controls.Add(Me.pnlTestQuery)
		Me.PanelControl1.Controls.Add(Me.pnlSqlServer)
		Me.PanelControl1.Controls.Add(Me.pnlOtherDataSource)
		resources.ApplyResources(Me.PanelControl1, "PanelControl1")
		Me.PanelControl1.Name = "PanelControl1"
		'
		'btnTestQuery
		'
		resources.ApplyResources(Me.btnTestQuery, "btnTestQuery")
		Me.btnTestQuery.Name = "btnTestQuery"
		'
		'gdResult
		'
		GridLevelNode1.RelationName = "Level1"
		GridLevelNode2.RelationName = "Level2"
		Me.gdResult.LevelTree.Nodes.AddRange(New DevExpress.XtraGrid.GridLevelNode() {GridLevelNode1, GridLevelNode2})
		resources.ApplyResources(Me.gdResult, "gdResult")
		Me.gdResult.MainView = Me.gvResult
		Me.gdResult.Name = "gdResult"
		Me.gdResult.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvResult})
		'
		'gvResult
		'
		Me.gvResult.GridControl = Me.gdResult
		Me.gvResult.Name = "gvResult"
		Me.gvResult.OptionsBehavior.AllowAddRows = DevExpress.Utils.DefaultBoolean.[False]
		Me.gvResult.OptionsBehavior.AllowIncrementalSearch = True
		Me.gvResult.OptionsBehavior.Editable = False
		Me.gvResult.OptionsCustomization.AllowColumnMoving = False
		Me.gvResult.OptionsCustomization.AllowFilter = False
		Me.gvResult.OptionsCustomization.AllowGroup = False
		Me.gvResult.OptionsMenu.EnableColumnMenu = False
		Me.gvResult.OptionsMenu.EnableFooterMenu = False
		Me.gvResult.OptionsMenu.EnableGroupPanelMenu = False
		Me.gvResult.OptionsMenu.ShowAddNewSummaryItem = DevExpress.Utils.DefaultBoolean.[False]
		Me.gvResult.OptionsMenu.ShowSplitItem = False
		Me.gvResult.OptionsNavigation.AutoFocusNewRow = True
		Me.gvResult.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
		Me.gvResult.OptionsView.ShowGroupPanel = False
		Me.gvResult.OptionsView.ShowIndicator = False
		'
		'btnSave
		'
		Me.btnSave.DialogResult = System.Windows.Forms.DialogResult.Cancel
		resources.ApplyResources(Me.btnSave, "btnSave")
		Me.btnSave.Name = "btnSave"
		'
		'lnkHelp
		'
		resources.ApplyResources(Me.lnkHelp, "lnkHelp")
		Me.lnkHelp.Name = "lnkHelp"
		Me.lnkHelp.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
		Me.lnkHelp.Properties.Appearance.Options.UseBackColor = True
		Me.lnkHelp.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
		'
		'btnExit
		'
		Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
		resources.ApplyResources(Me.btnExit, "btnExit")
		Me.btnExit.Name = "btnExit"
		'
		'frmExternalSource
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.CancelButton = Me.btnExit
		Me.Controls.Add(Me.lnkHelp)
		Me.Controls.Add(Me.btnSave)
		Me.Controls.Add(Me.cmbProvider)
		Me.Controls.Add(Me.btnTestQuery)
		Me.Controls.Add(Me.gdResult)
		Me.Controls.Add(Me.cmbDsnList)
		Me.Controls.Add(Me.PanelControl1)
		Me.Controls.Add(Me.txtOtherProductName)
		Me.Controls.Add(Me.lblProductName)
		Me.Controls.Add(Me.lblDataSource)
		Me.Controls.Add(Me.btnExit)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.IconOptions.Icon = CType(resources.GetObject("frmExternalSource.IconOptions.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmExternalSource"
		CType(Me.pnlSqlServer, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlSqlServer.ResumeLayout(False)
		Me.pnlSqlServer.PerformLayout()
		CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtUserName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtSqlServerName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pnlOtherDataSource, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlOtherDataSource.ResumeLayout(False)
		Me.pnlOtherDataSource.PerformLayout()
		CType(Me.txtOtherServerName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtDsnName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmbProvider.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.cmbDsnList.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.txtOtherProductName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pnlTestQuery, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pnlTestQuery.ResumeLayout(False)
		Me.pnlTestQuery.PerformLayout()
		CType(Me.txttestQuery.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.PanelControl1.ResumeLayout(False)
		CType(Me.gdResult, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.gvResult, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.lnkHelp.Properties, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents pnlSqlServer As DevExpress.XtraEditors.PanelControl
	Friend WithEvents txtPassword As DevExpress.XtraEditors.TextEdit
	Friend WithEvents txtUserName As DevExpress.XtraEditors.TextEdit
	Friend WithEvents txtSqlServerName As DevExpress.XtraEditors.TextEdit
	Friend WithEvents lblPassword As DevExpress.XtraEditors.LabelControl
	Friend WithEvents lblSqlUserName As DevExpress.XtraEditors.LabelControl
	Friend WithEvents lblSqlServerName As DevExpress.XtraEditors.LabelControl
	Friend WithEvents pnlOtherDataSource As DevExpress.XtraEditors.PanelControl
	Friend WithEvents cmbDsnList As DevExpress.XtraEditors.ComboBoxEdit
	Friend WithEvents cmbProvider As DevExpress.XtraEditors.ComboBoxEdit
	Friend WithEvents txtOtherProductName As DevExpress.XtraEditors.TextEdit
	Friend WithEvents txtOtherServerName As DevExpress.XtraEditors.TextEdit
	Friend WithEvents lblDSNNameOther As DevExpress.XtraEditors.LabelControl
	Friend WithEvents lblDataSource As DevExpress.XtraEditors.LabelControl
	Friend WithEvents lblProductName As DevExpress.XtraEditors.LabelControl
	Friend WithEvents lblOtherServerName As DevExpress.XtraEditors.LabelControl
	Friend WithEvents pnlTestQuery As DevExpress.XtraEditors.PanelControl
	Friend WithEvents txttestQuery As DevExpress.XtraEditors.MemoEdit
	Friend WithEvents lblQuerySample As Label
	Friend WithEvents lblQuery As DevExpress.XtraEditors.LabelControl
	Friend WithEvents lblQuerySample2 As DevExpress.XtraEditors.LabelControl
	Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
	Friend WithEvents txtDsnName As DevExpress.XtraEditors.TextEdit
	Friend WithEvents btnTestQuery As DevExpress.XtraEditors.SimpleButton
	Friend WithEvents gdResult As DevExpress.XtraGrid.GridControl
	Friend WithEvents gvResult As DevExpress.XtraGrid.Views.Grid.GridView
	Friend WithEvents lblQuerySample3 As Label
	Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
	Friend WithEvents lblExample As DevExpress.XtraEditors.LabelControl
	Friend WithEvents lnkHelp As DevExpress.XtraEditors.HyperLinkEdit
	Friend WithEvents btnExit As DevExpress.XtraEditors.SimpleButton
End Class
