<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IndexRelations
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.rdgIndexRelations = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.tcIndexRelations = New DevExpress.XtraTab.XtraTabControl()
        Me.tpPrevIndexValues = New DevExpress.XtraTab.XtraTabPage()
        Me.lkpDependentIndex = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl7 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.lkpMasterIndexes = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.cmbFilesFolders = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.lkpProfile = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.tpFolderStructure = New DevExpress.XtraTab.XtraTabPage()
        Me.lkpLevel5 = New DevExpress.XtraEditors.LookUpEdit()
        Me.lkpLevel4 = New DevExpress.XtraEditors.LookUpEdit()
        Me.lkpLevel3 = New DevExpress.XtraEditors.LookUpEdit()
        Me.lkpLevel2 = New DevExpress.XtraEditors.LookUpEdit()
        Me.lkpLevel1 = New DevExpress.XtraEditors.LookUpEdit()
        Me.chklevel5 = New DevExpress.XtraEditors.CheckEdit()
        Me.chklevel4 = New DevExpress.XtraEditors.CheckEdit()
        Me.chklevel3 = New DevExpress.XtraEditors.CheckEdit()
        Me.chkLevel2 = New DevExpress.XtraEditors.CheckEdit()
        Me.chkLevel1 = New DevExpress.XtraEditors.CheckEdit()
        Me.btnSelectBaseLocation = New DevExpress.XtraEditors.SimpleButton()
        Me.txtBaseLocation = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl8 = New DevExpress.XtraEditors.LabelControl()
        Me.btnSave = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnDeleteRule = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.rdgIndexRelations.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tcIndexRelations, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcIndexRelations.SuspendLayout()
        Me.tpPrevIndexValues.SuspendLayout()
        CType(Me.lkpDependentIndex.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpMasterIndexes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbFilesFolders.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpFolderStructure.SuspendLayout()
        CType(Me.lkpLevel5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpLevel4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpLevel3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpLevel2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpLevel1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chklevel5.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chklevel4.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chklevel3.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkLevel2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkLevel1.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtBaseLocation.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelControl1
        '
        Me.LabelControl1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelControl1.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical
        Me.LabelControl1.Location = New System.Drawing.Point(9, 13)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(381, 26)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Index Relations between two index fields allow filtering or filling values of a de" &
    "pendent index when a value of the master is selected by users."
        '
        'PanelControl1
        '
        Me.PanelControl1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PanelControl1.Controls.Add(Me.rdgIndexRelations)
        Me.PanelControl1.Controls.Add(Me.LabelControl2)
        Me.PanelControl1.Location = New System.Drawing.Point(9, 46)
        Me.PanelControl1.Name = "PanelControl1"
        Me.PanelControl1.Size = New System.Drawing.Size(380, 65)
        Me.PanelControl1.TabIndex = 1
        '
        'rdgIndexRelations
        '
        Me.rdgIndexRelations.EditValue = CShort(0)
        Me.rdgIndexRelations.Location = New System.Drawing.Point(22, 24)
        Me.rdgIndexRelations.Name = "rdgIndexRelations"
        Me.rdgIndexRelations.Properties.Columns = 2
        Me.rdgIndexRelations.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(0, Short), "Previous Index Values"), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(1, Short), "Folder Structure")})
        Me.rdgIndexRelations.Size = New System.Drawing.Size(336, 31)
        Me.rdgIndexRelations.TabIndex = 1
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(15, 5)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(100, 13)
        Me.LabelControl2.TabIndex = 0
        Me.LabelControl2.Text = "Relation is based on:"
        '
        'tcIndexRelations
        '
        Me.tcIndexRelations.Location = New System.Drawing.Point(9, 115)
        Me.tcIndexRelations.Name = "tcIndexRelations"
        Me.tcIndexRelations.SelectedTabPage = Me.tpPrevIndexValues
        Me.tcIndexRelations.ShowTabHeader = DevExpress.Utils.DefaultBoolean.[False]
        Me.tcIndexRelations.Size = New System.Drawing.Size(380, 204)
        Me.tcIndexRelations.TabIndex = 2
        Me.tcIndexRelations.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.tpPrevIndexValues, Me.tpFolderStructure})
        '
        'tpPrevIndexValues
        '
        Me.tpPrevIndexValues.Controls.Add(Me.lkpDependentIndex)
        Me.tpPrevIndexValues.Controls.Add(Me.LabelControl7)
        Me.tpPrevIndexValues.Controls.Add(Me.LabelControl6)
        Me.tpPrevIndexValues.Controls.Add(Me.lkpMasterIndexes)
        Me.tpPrevIndexValues.Controls.Add(Me.LabelControl5)
        Me.tpPrevIndexValues.Controls.Add(Me.cmbFilesFolders)
        Me.tpPrevIndexValues.Controls.Add(Me.LabelControl4)
        Me.tpPrevIndexValues.Controls.Add(Me.lkpProfile)
        Me.tpPrevIndexValues.Controls.Add(Me.LabelControl3)
        Me.tpPrevIndexValues.Name = "tpPrevIndexValues"
        Me.tpPrevIndexValues.Size = New System.Drawing.Size(378, 202)
        '
        'lkpDependentIndex
        '
        Me.lkpDependentIndex.Location = New System.Drawing.Point(206, 148)
        Me.lkpDependentIndex.Name = "lkpDependentIndex"
        Me.lkpDependentIndex.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lkpDependentIndex.Properties.NullText = ""
        Me.lkpDependentIndex.Properties.ShowFooter = False
        Me.lkpDependentIndex.Properties.ShowHeader = False
        Me.lkpDependentIndex.Size = New System.Drawing.Size(137, 20)
        Me.lkpDependentIndex.TabIndex = 9
        '
        'LabelControl7
        '
        Me.LabelControl7.Location = New System.Drawing.Point(206, 127)
        Me.LabelControl7.Name = "LabelControl7"
        Me.LabelControl7.Size = New System.Drawing.Size(84, 13)
        Me.LabelControl7.TabIndex = 7
        Me.LabelControl7.Text = "Dependent Index"
        '
        'LabelControl6
        '
        Me.LabelControl6.Location = New System.Drawing.Point(36, 127)
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.Size = New System.Drawing.Size(64, 13)
        Me.LabelControl6.TabIndex = 6
        Me.LabelControl6.Text = "Master Index"
        '
        'lkpMasterIndexes
        '
        Me.lkpMasterIndexes.Location = New System.Drawing.Point(36, 148)
        Me.lkpMasterIndexes.Name = "lkpMasterIndexes"
        Me.lkpMasterIndexes.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lkpMasterIndexes.Properties.NullText = ""
        Me.lkpMasterIndexes.Properties.ShowFooter = False
        Me.lkpMasterIndexes.Properties.ShowHeader = False
        Me.lkpMasterIndexes.Size = New System.Drawing.Size(137, 20)
        Me.lkpMasterIndexes.TabIndex = 5
        '
        'LabelControl5
        '
        Me.LabelControl5.Location = New System.Drawing.Point(36, 105)
        Me.LabelControl5.Name = "LabelControl5"
        Me.LabelControl5.Size = New System.Drawing.Size(186, 13)
        Me.LabelControl5.TabIndex = 4
        Me.LabelControl5.Text = "Select fields to be related in this profile"
        '
        'cmbFilesFolders
        '
        Me.cmbFilesFolders.EditValue = "Folders/Templates"
        Me.cmbFilesFolders.Location = New System.Drawing.Point(206, 68)
        Me.cmbFilesFolders.Name = "cmbFilesFolders"
        Me.cmbFilesFolders.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.cmbFilesFolders.Properties.Items.AddRange(New Object() {"Folders/Templates", "Files/Documents"})
        Me.cmbFilesFolders.Size = New System.Drawing.Size(137, 20)
        Me.cmbFilesFolders.TabIndex = 3
        '
        'LabelControl4
        '
        Me.LabelControl4.Location = New System.Drawing.Point(36, 72)
        Me.LabelControl4.Name = "LabelControl4"
        Me.LabelControl4.Size = New System.Drawing.Size(164, 13)
        Me.LabelControl4.TabIndex = 2
        Me.LabelControl4.Text = "The above profile is only used for:"
        '
        'lkpProfile
        '
        Me.lkpProfile.Location = New System.Drawing.Point(36, 35)
        Me.lkpProfile.Name = "lkpProfile"
        Me.lkpProfile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lkpProfile.Properties.NullText = ""
        Me.lkpProfile.Properties.ShowFooter = False
        Me.lkpProfile.Properties.ShowHeader = False
        Me.lkpProfile.Size = New System.Drawing.Size(137, 20)
        Me.lkpProfile.TabIndex = 1
        '
        'LabelControl3
        '
        Me.LabelControl3.Location = New System.Drawing.Point(36, 14)
        Me.LabelControl3.Name = "LabelControl3"
        Me.LabelControl3.Size = New System.Drawing.Size(261, 13)
        Me.LabelControl3.TabIndex = 0
        Me.LabelControl3.Text = "Select a profile that stores index values to be queried:"
        '
        'tpFolderStructure
        '
        Me.tpFolderStructure.Controls.Add(Me.lkpLevel5)
        Me.tpFolderStructure.Controls.Add(Me.lkpLevel4)
        Me.tpFolderStructure.Controls.Add(Me.lkpLevel3)
        Me.tpFolderStructure.Controls.Add(Me.lkpLevel2)
        Me.tpFolderStructure.Controls.Add(Me.lkpLevel1)
        Me.tpFolderStructure.Controls.Add(Me.chklevel5)
        Me.tpFolderStructure.Controls.Add(Me.chklevel4)
        Me.tpFolderStructure.Controls.Add(Me.chklevel3)
        Me.tpFolderStructure.Controls.Add(Me.chkLevel2)
        Me.tpFolderStructure.Controls.Add(Me.chkLevel1)
        Me.tpFolderStructure.Controls.Add(Me.btnSelectBaseLocation)
        Me.tpFolderStructure.Controls.Add(Me.txtBaseLocation)
        Me.tpFolderStructure.Controls.Add(Me.LabelControl8)
        Me.tpFolderStructure.Name = "tpFolderStructure"
        Me.tpFolderStructure.Size = New System.Drawing.Size(378, 202)
        '
        'lkpLevel5
        '
        Me.lkpLevel5.Location = New System.Drawing.Point(84, 165)
        Me.lkpLevel5.Name = "lkpLevel5"
        Me.lkpLevel5.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lkpLevel5.Properties.NullText = ""
        Me.lkpLevel5.Properties.ShowFooter = False
        Me.lkpLevel5.Properties.ShowHeader = False
        Me.lkpLevel5.Size = New System.Drawing.Size(100, 20)
        Me.lkpLevel5.TabIndex = 6
        '
        'lkpLevel4
        '
        Me.lkpLevel4.Location = New System.Drawing.Point(84, 133)
        Me.lkpLevel4.Name = "lkpLevel4"
        Me.lkpLevel4.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lkpLevel4.Properties.NullText = ""
        Me.lkpLevel4.Properties.ShowFooter = False
        Me.lkpLevel4.Properties.ShowHeader = False
        Me.lkpLevel4.Size = New System.Drawing.Size(100, 20)
        Me.lkpLevel4.TabIndex = 6
        '
        'lkpLevel3
        '
        Me.lkpLevel3.Location = New System.Drawing.Point(84, 101)
        Me.lkpLevel3.Name = "lkpLevel3"
        Me.lkpLevel3.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lkpLevel3.Properties.NullText = ""
        Me.lkpLevel3.Properties.ShowFooter = False
        Me.lkpLevel3.Properties.ShowHeader = False
        Me.lkpLevel3.Size = New System.Drawing.Size(100, 20)
        Me.lkpLevel3.TabIndex = 6
        '
        'lkpLevel2
        '
        Me.lkpLevel2.Location = New System.Drawing.Point(84, 69)
        Me.lkpLevel2.Name = "lkpLevel2"
        Me.lkpLevel2.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lkpLevel2.Properties.NullText = ""
        Me.lkpLevel2.Properties.ShowFooter = False
        Me.lkpLevel2.Properties.ShowHeader = False
        Me.lkpLevel2.Size = New System.Drawing.Size(100, 20)
        Me.lkpLevel2.TabIndex = 6
        '
        'lkpLevel1
        '
        Me.lkpLevel1.Location = New System.Drawing.Point(84, 37)
        Me.lkpLevel1.Name = "lkpLevel1"
        Me.lkpLevel1.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.lkpLevel1.Properties.NullText = ""
        Me.lkpLevel1.Properties.ShowFooter = False
        Me.lkpLevel1.Properties.ShowHeader = False
        Me.lkpLevel1.Size = New System.Drawing.Size(100, 20)
        Me.lkpLevel1.TabIndex = 6
        '
        'chklevel5
        '
        Me.chklevel5.Location = New System.Drawing.Point(14, 165)
        Me.chklevel5.Name = "chklevel5"
        Me.chklevel5.Properties.Caption = "Level5 - "
        Me.chklevel5.Size = New System.Drawing.Size(60, 20)
        Me.chklevel5.TabIndex = 5
        '
        'chklevel4
        '
        Me.chklevel4.Location = New System.Drawing.Point(14, 133)
        Me.chklevel4.Name = "chklevel4"
        Me.chklevel4.Properties.Caption = "Level4 - "
        Me.chklevel4.Size = New System.Drawing.Size(60, 20)
        Me.chklevel4.TabIndex = 5
        '
        'chklevel3
        '
        Me.chklevel3.Location = New System.Drawing.Point(14, 101)
        Me.chklevel3.Name = "chklevel3"
        Me.chklevel3.Properties.Caption = "Level3 - "
        Me.chklevel3.Size = New System.Drawing.Size(60, 20)
        Me.chklevel3.TabIndex = 5
        '
        'chkLevel2
        '
        Me.chkLevel2.Location = New System.Drawing.Point(14, 69)
        Me.chkLevel2.Name = "chkLevel2"
        Me.chkLevel2.Properties.Caption = "Level2 - "
        Me.chkLevel2.Size = New System.Drawing.Size(60, 20)
        Me.chkLevel2.TabIndex = 5
        '
        'chkLevel1
        '
        Me.chkLevel1.Location = New System.Drawing.Point(14, 37)
        Me.chkLevel1.Name = "chkLevel1"
        Me.chkLevel1.Properties.Caption = "Level1 - "
        Me.chkLevel1.Size = New System.Drawing.Size(60, 20)
        Me.chkLevel1.TabIndex = 5
        '
        'btnSelectBaseLocation
        '
        Me.btnSelectBaseLocation.Location = New System.Drawing.Point(300, 5)
        Me.btnSelectBaseLocation.Name = "btnSelectBaseLocation"
        Me.btnSelectBaseLocation.Size = New System.Drawing.Size(60, 21)
        Me.btnSelectBaseLocation.TabIndex = 4
        Me.btnSelectBaseLocation.Text = "Se&lect"
        '
        'txtBaseLocation
        '
        Me.txtBaseLocation.EnterMoveNextControl = True
        Me.txtBaseLocation.Location = New System.Drawing.Point(87, 5)
        Me.txtBaseLocation.Name = "txtBaseLocation"
        Me.txtBaseLocation.Properties.ReadOnly = True
        Me.txtBaseLocation.Size = New System.Drawing.Size(196, 20)
        Me.txtBaseLocation.TabIndex = 2
        '
        'LabelControl8
        '
        Me.LabelControl8.Location = New System.Drawing.Point(14, 9)
        Me.LabelControl8.Name = "LabelControl8"
        Me.LabelControl8.Size = New System.Drawing.Size(70, 13)
        Me.LabelControl8.TabIndex = 1
        Me.LabelControl8.Text = "Base Location:"
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(250, 325)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(60, 21)
        Me.btnSave.TabIndex = 3
        Me.btnSave.Text = "&Save"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(328, 325)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(60, 21)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        '
        'btnDeleteRule
        '
        Me.btnDeleteRule.Location = New System.Drawing.Point(24, 325)
        Me.btnDeleteRule.Name = "btnDeleteRule"
        Me.btnDeleteRule.Size = New System.Drawing.Size(80, 21)
        Me.btnDeleteRule.TabIndex = 3
        Me.btnDeleteRule.Text = "&Delete Rule"
        '
        'IndexRelations
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnDeleteRule)
        Me.Controls.Add(Me.btnSave)
        Me.Controls.Add(Me.tcIndexRelations)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.LabelControl1)
        Me.Name = "IndexRelations"
        Me.Size = New System.Drawing.Size(399, 351)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.rdgIndexRelations.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tcIndexRelations, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcIndexRelations.ResumeLayout(False)
        Me.tpPrevIndexValues.ResumeLayout(False)
        Me.tpPrevIndexValues.PerformLayout()
        CType(Me.lkpDependentIndex.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpMasterIndexes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbFilesFolders.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpFolderStructure.ResumeLayout(False)
        Me.tpFolderStructure.PerformLayout()
        CType(Me.lkpLevel5.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpLevel4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpLevel3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpLevel2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpLevel1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chklevel5.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chklevel4.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chklevel3.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkLevel2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkLevel1.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtBaseLocation.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents rdgIndexRelations As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents tcIndexRelations As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents tpPrevIndexValues As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents tpFolderStructure As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lkpProfile As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents cmbFilesFolders As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lkpMasterIndexes As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnSelectBaseLocation As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtBaseLocation As DevExpress.XtraEditors.TextEdit
    Friend WithEvents chklevel5 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chklevel4 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chklevel3 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkLevel2 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkLevel1 As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lkpLevel1 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lkpLevel5 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lkpLevel4 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lkpLevel3 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lkpLevel2 As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lkpDependentIndex As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents btnDeleteRule As DevExpress.XtraEditors.SimpleButton
End Class
