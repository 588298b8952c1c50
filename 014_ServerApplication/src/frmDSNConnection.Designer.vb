<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDSNConnection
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDSNConnection))
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.pnlSqlServer = New DevExpress.XtraEditors.PanelControl()
        Me.txtPassword = New DevExpress.XtraEditors.TextEdit()
        Me.txtUserName = New DevExpress.XtraEditors.TextEdit()
        Me.txtSqlServerName = New DevExpress.XtraEditors.TextEdit()
        Me.lblPassword = New DevExpress.XtraEditors.LabelControl()
        Me.lblSqlUserName = New DevExpress.XtraEditors.LabelControl()
        Me.lblSqlServerName = New DevExpress.XtraEditors.LabelControl()
        Me.lblDSN = New DevExpress.XtraEditors.LabelControl()
        Me.cmbDsnList = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.pnlTestQuery = New DevExpress.XtraEditors.PanelControl()
        Me.lblExample = New DevExpress.XtraEditors.LabelControl()
        Me.lblQuerySample3 = New System.Windows.Forms.Label()
        Me.lblQuerySample2 = New DevExpress.XtraEditors.LabelControl()
        Me.lblQuerySample = New System.Windows.Forms.Label()
        Me.txttestQuery = New DevExpress.XtraEditors.MemoEdit()
        Me.lblQuery = New DevExpress.XtraEditors.LabelControl()
        CType(Me.pnlSqlServer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSqlServer.SuspendLayout()
        CType(Me.txtPassword.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtUserName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSqlServerName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbDsnList.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlTestQuery, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlTestQuery.SuspendLayout()
        CType(Me.txttestQuery.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'btnSave
        '
        resources.ApplyResources(Me.btnSave, "btnSave")
        Me.btnSave.Name = "btnSave"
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
        'lblDSN
        '
        resources.ApplyResources(Me.lblDSN, "lblDSN")
        Me.lblDSN.Name = "lblDSN"
        '
        'cmbDsnList
        '
        resources.ApplyResources(Me.cmbDsnList, "cmbDsnList")
        Me.cmbDsnList.Name = "cmbDsnList"
        Me.cmbDsnList.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbDsnList.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbDsnList.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        '
        'pnlTestQuery
        '
        Me.pnlTestQuery.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlTestQuery.Controls.Add(Me.lblExample)
        Me.pnlTestQuery.Controls.Add(Me.lblQuerySample3)
        Me.pnlTestQuery.Controls.Add(Me.lblQuerySample2)
        Me.pnlTestQuery.Controls.Add(Me.lblQuerySample)
        Me.pnlTestQuery.Controls.Add(Me.txttestQuery)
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
        'lblQuery
        '
        resources.ApplyResources(Me.lblQuery, "lblQuery")
        Me.lblQuery.Name = "lblQuery"
        '
        'frmDSNConnection
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.lblQuery)
        Me.Controls.Add(Me.pnlTestQuery)
        Me.Controls.Add(Me.pnlSqlServer)
        Me.Controls.Add(Me.lblDSN)
        Me.Controls.Add(Me.cmbDsnList)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDSNConnection"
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
        CType(Me.txttestQuery.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pnlSqlServer As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txtPassword As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtUserName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtSqlServerName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblSqlUserName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblSqlServerName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDSN As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbDsnList As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents pnlTestQuery As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblExample As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblQuerySample3 As System.Windows.Forms.Label
    Friend WithEvents lblQuerySample2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblQuerySample As System.Windows.Forms.Label
    Friend WithEvents txttestQuery As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents lblPassword As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblQuery As DevExpress.XtraEditors.LabelControl
End Class
