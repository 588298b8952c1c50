<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDynamicIndex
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDynamicIndex))
        Me.btnTestQuery = New DevExpress.XtraEditors.SimpleButton()
        Me.pnlSqlServer = New DevExpress.XtraEditors.PanelControl()
        Me.txtPassword = New DevExpress.XtraEditors.TextEdit()
        Me.txtUserName = New DevExpress.XtraEditors.TextEdit()
        Me.txtSqlServerName = New DevExpress.XtraEditors.TextEdit()
        Me.lblPassword = New DevExpress.XtraEditors.LabelControl()
        Me.lblSqlUserName = New DevExpress.XtraEditors.LabelControl()
        Me.lblSqlServerName = New DevExpress.XtraEditors.LabelControl()
        Me.cmbDsnList = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblDSN = New DevExpress.XtraEditors.LabelControl()
        Me.pnlTestQuery = New DevExpress.XtraEditors.PanelControl()
        Me.lblQueriedIndex = New DevExpress.XtraEditors.LabelControl()
        Me.lkpAssgIndexes = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblExample = New DevExpress.XtraEditors.LabelControl()
        Me.lblQuerySample3 = New System.Windows.Forms.Label()
        Me.lblQuerySample2 = New DevExpress.XtraEditors.LabelControl()
        Me.lblQuerySample = New System.Windows.Forms.Label()
        Me.txttestQuery = New DevExpress.XtraEditors.MemoEdit()
        Me.pnlServerProperty = New DevExpress.XtraEditors.PanelControl()
        Me.btnDeleteConnection = New DevExpress.XtraEditors.SimpleButton()
        Me.btnAddConnetion = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.cmbDSNConnection = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.grpQuery = New DevExpress.XtraEditors.GroupControl()
        Me.grpConnection = New DevExpress.XtraEditors.GroupControl()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.pnlMapIndexes = New DevExpress.XtraEditors.PanelControl()
        Me.gdMapProps = New DevExpress.XtraGrid.GridControl()
        Me.gvMapProps = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.pnlIndependent = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.txtLookupField = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.lblLookUp = New DevExpress.XtraEditors.LabelControl()
        Me.lkpIndependentDVIndexes = New DevExpress.XtraEditors.LookUpEdit()
        Me.lblmapWith = New DevExpress.XtraEditors.LabelControl()
        Me.cmbIndependentIndexes = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.grpMappedIndex = New DevExpress.XtraEditors.GroupControl()
        Me.btnDelete = New DevExpress.XtraEditors.SimpleButton()
        Me.chkLiveProf = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.pnlSqlServer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSqlServer.SuspendLayout()
        CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUserName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSqlServerName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbDsnList.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlTestQuery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTestQuery.SuspendLayout()
        CType(Me.lkpAssgIndexes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txttestQuery.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlServerProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlServerProperty.SuspendLayout()
        CType(Me.cmbDSNConnection.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpQuery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpQuery.SuspendLayout()
        CType(Me.grpConnection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpConnection.SuspendLayout()
        CType(Me.pnlMapIndexes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMapIndexes.SuspendLayout()
        CType(Me.gdMapProps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvMapProps, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlIndependent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlIndependent.SuspendLayout()
        CType(Me.txtLookupField.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpIndependentDVIndexes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbIndependentIndexes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpMappedIndex, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpMappedIndex.SuspendLayout()
        CType(Me.chkLiveProf.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnTestQuery
        '
        resources.ApplyResources(Me.btnTestQuery, "btnTestQuery")
        Me.btnTestQuery.Name = "btnTestQuery"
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
        'cmbDsnList
        '
        resources.ApplyResources(Me.cmbDsnList, "cmbDsnList")
        Me.cmbDsnList.Name = "cmbDsnList"
        Me.cmbDsnList.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbDsnList.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbDsnList.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'lblDSN
        '
        resources.ApplyResources(Me.lblDSN, "lblDSN")
        Me.lblDSN.Name = "lblDSN"
        '
        'pnlTestQuery
        '
        Me.pnlTestQuery.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlTestQuery.Controls.Add(Me.lblQueriedIndex)
        Me.pnlTestQuery.Controls.Add(Me.lkpAssgIndexes)
        Me.pnlTestQuery.Controls.Add(Me.lblExample)
        Me.pnlTestQuery.Controls.Add(Me.lblQuerySample3)
        Me.pnlTestQuery.Controls.Add(Me.lblQuerySample2)
        Me.pnlTestQuery.Controls.Add(Me.lblQuerySample)
        Me.pnlTestQuery.Controls.Add(Me.txttestQuery)
        resources.ApplyResources(Me.pnlTestQuery, "pnlTestQuery")
        Me.pnlTestQuery.Name = "pnlTestQuery"
        '
        'lblQueriedIndex
        '
        resources.ApplyResources(Me.lblQueriedIndex, "lblQueriedIndex")
        Me.lblQueriedIndex.Name = "lblQueriedIndex"
        '
        'lkpAssgIndexes
        '
        resources.ApplyResources(Me.lkpAssgIndexes, "lkpAssgIndexes")
        Me.lkpAssgIndexes.Name = "lkpAssgIndexes"
        Me.lkpAssgIndexes.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
        Me.lkpAssgIndexes.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpAssgIndexes.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpAssgIndexes.Properties.DropDownRows = 4
        Me.lkpAssgIndexes.Properties.NullText = resources.GetString("lkpAssgIndexes.Properties.NullText")
        Me.lkpAssgIndexes.Properties.ShowFooter = False
        Me.lkpAssgIndexes.Properties.ShowHeader = False
        Me.lkpAssgIndexes.Properties.ShowLines = False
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
        'lblQuerySample
        '
        resources.ApplyResources(Me.lblQuerySample, "lblQuerySample")
        Me.lblQuerySample.BackColor = System.Drawing.Color.Transparent
        Me.lblQuerySample.ForeColor = System.Drawing.Color.Gray
        Me.lblQuerySample.Name = "lblQuerySample"
        '
        'txttestQuery
        '
        resources.ApplyResources(Me.txttestQuery, "txttestQuery")
        Me.txttestQuery.Name = "txttestQuery"
        '
        'pnlServerProperty
        '
        resources.ApplyResources(Me.pnlServerProperty, "pnlServerProperty")
        Me.pnlServerProperty.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlServerProperty.Controls.Add(Me.btnDeleteConnection)
        Me.pnlServerProperty.Controls.Add(Me.btnAddConnetion)
        Me.pnlServerProperty.Controls.Add(Me.LabelControl3)
        Me.pnlServerProperty.Controls.Add(Me.cmbDSNConnection)
        Me.pnlServerProperty.Controls.Add(Me.grpQuery)
        Me.pnlServerProperty.Controls.Add(Me.grpConnection)
        Me.pnlServerProperty.Controls.Add(Me.btnTestQuery)
        Me.pnlServerProperty.Name = "pnlServerProperty"
        '
        'btnDeleteConnection
        '
        resources.ApplyResources(Me.btnDeleteConnection, "btnDeleteConnection")
        Me.btnDeleteConnection.Name = "btnDeleteConnection"
        '
        'btnAddConnetion
        '
        resources.ApplyResources(Me.btnAddConnetion, "btnAddConnetion")
        Me.btnAddConnetion.Name = "btnAddConnetion"
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'cmbDSNConnection
        '
        resources.ApplyResources(Me.cmbDSNConnection, "cmbDSNConnection")
        Me.cmbDSNConnection.Name = "cmbDSNConnection"
        Me.cmbDSNConnection.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbDSNConnection.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbDSNConnection.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'grpQuery
        '
        Me.grpQuery.AllowHtmlText = True
        Me.grpQuery.Controls.Add(Me.pnlTestQuery)
        resources.ApplyResources(Me.grpQuery, "grpQuery")
        Me.grpQuery.Name = "grpQuery"
        '
        'grpConnection
        '
        Me.grpConnection.AppearanceCaption.Font = CType(resources.GetObject("grpConnection.AppearanceCaption.Font"), System.Drawing.Font)
        Me.grpConnection.AppearanceCaption.Options.UseFont = True
        Me.grpConnection.Controls.Add(Me.pnlSqlServer)
        Me.grpConnection.Controls.Add(Me.lblDSN)
        Me.grpConnection.Controls.Add(Me.cmbDsnList)
        resources.ApplyResources(Me.grpConnection, "grpConnection")
        Me.grpConnection.Name = "grpConnection"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'pnlMapIndexes
        '
        Me.pnlMapIndexes.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlMapIndexes.Controls.Add(Me.gdMapProps)
        resources.ApplyResources(Me.pnlMapIndexes, "pnlMapIndexes")
        Me.pnlMapIndexes.Name = "pnlMapIndexes"
        '
        'gdMapProps
        '
        resources.ApplyResources(Me.gdMapProps, "gdMapProps")
        Me.gdMapProps.EmbeddedNavigator.Margin = CType(resources.GetObject("gdMapProps.EmbeddedNavigator.Margin"), System.Windows.Forms.Padding)
        Me.gdMapProps.MainView = Me.gvMapProps
        Me.gdMapProps.Name = "gdMapProps"
        Me.gdMapProps.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvMapProps})
        '
        'gvMapProps
        '
        Me.gvMapProps.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.None
        Me.gvMapProps.GridControl = Me.gdMapProps
        Me.gvMapProps.Name = "gvMapProps"
        Me.gvMapProps.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvMapProps.OptionsCustomization.AllowColumnMoving = False
        Me.gvMapProps.OptionsCustomization.AllowFilter = False
        Me.gvMapProps.OptionsMenu.EnableColumnMenu = False
        Me.gvMapProps.OptionsNavigation.UseTabKey = False
        Me.gvMapProps.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvMapProps.OptionsSelection.MultiSelect = True
        Me.gvMapProps.OptionsView.ShowFilterPanelMode = DevExpress.XtraGrid.Views.Base.ShowFilterPanelMode.Never
        Me.gvMapProps.OptionsView.ShowGroupPanel = False
        Me.gvMapProps.OptionsView.ShowIndicator = False
        '
        'pnlIndependent
        '
        Me.pnlIndependent.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlIndependent.Controls.Add(Me.LabelControl2)
        Me.pnlIndependent.Controls.Add(Me.txtLookupField)
        Me.pnlIndependent.Controls.Add(Me.LabelControl1)
        Me.pnlIndependent.Controls.Add(Me.lblLookUp)
        Me.pnlIndependent.Controls.Add(Me.lkpIndependentDVIndexes)
        Me.pnlIndependent.Controls.Add(Me.lblmapWith)
        Me.pnlIndependent.Controls.Add(Me.cmbIndependentIndexes)
        resources.ApplyResources(Me.pnlIndependent, "pnlIndependent")
        Me.pnlIndependent.Name = "pnlIndependent"
        '
        'LabelControl2
        '
        Me.LabelControl2.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl2.Appearance.Font = CType(resources.GetObject("LabelControl2.Appearance.Font"), System.Drawing.Font)
        Me.LabelControl2.Appearance.Options.UseBackColor = True
        Me.LabelControl2.Appearance.Options.UseFont = True
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'txtLookupField
        '
        resources.ApplyResources(Me.txtLookupField, "txtLookupField")
        Me.txtLookupField.Name = "txtLookupField"
        Me.txtLookupField.Properties.Appearance.BackColor = System.Drawing.SystemColors.Control
        Me.txtLookupField.Properties.Appearance.Options.UseBackColor = True
        '
        'LabelControl1
        '
        Me.LabelControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.LabelControl1.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'lblLookUp
        '
        Me.lblLookUp.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblLookUp.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblLookUp, "lblLookUp")
        Me.lblLookUp.Name = "lblLookUp"
        '
        'lkpIndependentDVIndexes
        '
        resources.ApplyResources(Me.lkpIndependentDVIndexes, "lkpIndependentDVIndexes")
        Me.lkpIndependentDVIndexes.Name = "lkpIndependentDVIndexes"
        Me.lkpIndependentDVIndexes.Properties.BestFitMode = DevExpress.XtraEditors.Controls.BestFitMode.BestFitResizePopup
        Me.lkpIndependentDVIndexes.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpIndependentDVIndexes.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpIndependentDVIndexes.Properties.DropDownRows = 4
        Me.lkpIndependentDVIndexes.Properties.NullText = resources.GetString("lkpIndependentDVIndexes.Properties.NullText")
        Me.lkpIndependentDVIndexes.Properties.PopupWidth = 300
        Me.lkpIndependentDVIndexes.Properties.ShowFooter = False
        Me.lkpIndependentDVIndexes.Properties.ShowHeader = False
        Me.lkpIndependentDVIndexes.Properties.ShowLines = False
        '
        'lblmapWith
        '
        Me.lblmapWith.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblmapWith.Appearance.Options.UseBackColor = True
        resources.ApplyResources(Me.lblmapWith, "lblmapWith")
        Me.lblmapWith.Name = "lblmapWith"
        '
        'cmbIndependentIndexes
        '
        resources.ApplyResources(Me.cmbIndependentIndexes, "cmbIndependentIndexes")
        Me.cmbIndependentIndexes.Name = "cmbIndependentIndexes"
        Me.cmbIndependentIndexes.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbIndependentIndexes.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbIndependentIndexes.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'grpMappedIndex
        '
        Me.grpMappedIndex.AllowHtmlText = True
        resources.ApplyResources(Me.grpMappedIndex, "grpMappedIndex")
        Me.grpMappedIndex.Controls.Add(Me.chkLiveProf)
        Me.grpMappedIndex.Controls.Add(Me.pnlMapIndexes)
        Me.grpMappedIndex.Controls.Add(Me.pnlIndependent)
        Me.grpMappedIndex.Name = "grpMappedIndex"
        '
        'btnDelete
        '
        resources.ApplyResources(Me.btnDelete, "btnDelete")
        Me.btnDelete.Name = "btnDelete"
        '
        'chkLiveProf
        '
        resources.ApplyResources(Me.chkLiveProf, "chkLiveProf")
        Me.chkLiveProf.Name = "chkLiveProf"
        Me.chkLiveProf.Properties.Caption = resources.GetString("chkLiveProf.Properties.Caption")
        '
        'frmDynamicIndex
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.grpMappedIndex)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.pnlServerProperty)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDynamicIndex"
        Me.ShowInTaskbar = False
        CType(Me.pnlSqlServer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSqlServer.ResumeLayout(False)
        Me.pnlSqlServer.PerformLayout()
        CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtUserName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSqlServerName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbDsnList.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlTestQuery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlTestQuery.ResumeLayout(False)
        Me.pnlTestQuery.PerformLayout()
        CType(Me.lkpAssgIndexes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txttestQuery.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlServerProperty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlServerProperty.ResumeLayout(False)
        Me.pnlServerProperty.PerformLayout()
        CType(Me.cmbDSNConnection.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpQuery, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpQuery.ResumeLayout(False)
        CType(Me.grpConnection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpConnection.ResumeLayout(False)
        Me.grpConnection.PerformLayout()
        CType(Me.pnlMapIndexes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMapIndexes.ResumeLayout(False)
        CType(Me.gdMapProps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvMapProps, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlIndependent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlIndependent.ResumeLayout(False)
        Me.pnlIndependent.PerformLayout()
        CType(Me.txtLookupField.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpIndependentDVIndexes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbIndependentIndexes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpMappedIndex, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpMappedIndex.ResumeLayout(False)
        CType(Me.chkLiveProf.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents btnTestQuery As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pnlSqlServer As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txtPassword As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtUserName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtSqlServerName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblPassword As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSqlUserName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSqlServerName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlTestQuery As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txttestQuery As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents pnlServerProperty As DevExpress.XtraEditors.PanelControl
    Friend WithEvents cmbDsnList As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblDSN As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pnlMapIndexes As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblExample As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblQuerySample3 As Label
    Friend WithEvents lblQuerySample2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblQuerySample As Label
    Friend WithEvents pnlIndependent As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblLookUp As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lkpIndependentDVIndexes As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lblmapWith As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbIndependentIndexes As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents txtLookupField As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lkpAssgIndexes As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lblQueriedIndex As DevExpress.XtraEditors.LabelControl
    Friend WithEvents grpQuery As DevExpress.XtraEditors.GroupControl
    Friend WithEvents grpConnection As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents grpMappedIndex As DevExpress.XtraEditors.GroupControl
    Friend WithEvents gdMapProps As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvMapProps As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnDelete As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbDSNConnection As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btnDeleteConnection As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnAddConnetion As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkLiveProf As DevExpress.XtraEditors.CheckEdit
End Class
