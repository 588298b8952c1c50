<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dvUserDefaults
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dvUserDefaults))
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.pnlProperty = New DevExpress.XtraEditors.PanelControl()
        Me.prpUserDefaults = New DevExpress.XtraVerticalGrid.PropertyGridControl()
        Me.PropertyDescriptionControl1 = New DevExpress.XtraVerticalGrid.PropertyDescriptionControl()
        Me.pnlBottom = New DevExpress.XtraEditors.PanelControl()
        Me.dvAttachUsers = New dvAttachment.dvAttachment()
        Me.lblApplyTo = New DevExpress.XtraEditors.LabelControl()
        Me.btnOK = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl3 = New DevExpress.XtraEditors.PanelControl()
        Me.lblChange = New DevExpress.XtraEditors.LabelControl()
        Me.lnkResetLoad = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.lblNew = New DevExpress.XtraEditors.LabelControl()
        Me.rdNewChange = New DevExpress.XtraEditors.RadioGroup()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.pnlProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProperty.SuspendLayout()
        CType(Me.prpUserDefaults, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl3.SuspendLayout()
        CType(Me.rdNewChange.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControl1
        '
        Me.PanelControl1.Controls.Add(Me.pnlProperty)
        Me.PanelControl1.Controls.Add(Me.pnlBottom)
        Me.PanelControl1.Controls.Add(Me.PanelControl3)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'pnlProperty
        '
        Me.pnlProperty.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlProperty.Controls.Add(Me.prpUserDefaults)
        Me.pnlProperty.Controls.Add(Me.PropertyDescriptionControl1)
        resources.ApplyResources(Me.pnlProperty, "pnlProperty")
        Me.pnlProperty.Name = "pnlProperty"
        '
        'prpUserDefaults
        '
        Me.prpUserDefaults.Appearance.Category.FontStyleDelta = CType(resources.GetObject("prpUserDefaults.Appearance.Category.FontStyleDelta"), System.Drawing.FontStyle)
        Me.prpUserDefaults.Appearance.Category.Options.UseFont = True
        Me.prpUserDefaults.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(Me.prpUserDefaults, "prpUserDefaults")
        Me.prpUserDefaults.Name = "prpUserDefaults"
        Me.prpUserDefaults.OptionsBehavior.PropertySort = DevExpress.XtraVerticalGrid.PropertySort.NoSort
        Me.prpUserDefaults.OptionsBehavior.ResizeRowHeaders = False
        Me.prpUserDefaults.OptionsBehavior.UseEnterAsTab = True
        Me.prpUserDefaults.OptionsView.AllowReadOnlyRowAppearance = DevExpress.Utils.DefaultBoolean.[True]
        '
        'PropertyDescriptionControl1
        '
        Me.PropertyDescriptionControl1.Appearance.Description.Options.UseTextOptions = True
        Me.PropertyDescriptionControl1.Appearance.Description.TextOptions.WordWrap = DevExpress.Utils.WordWrap.NoWrap
        Me.PropertyDescriptionControl1.AutoHeight = True
        resources.ApplyResources(Me.PropertyDescriptionControl1, "PropertyDescriptionControl1")
        Me.PropertyDescriptionControl1.Name = "PropertyDescriptionControl1"
        Me.PropertyDescriptionControl1.PropertyGrid = Me.prpUserDefaults
        Me.PropertyDescriptionControl1.TabStop = False
        '
        'pnlBottom
        '
        Me.pnlBottom.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlBottom.Controls.Add(Me.dvAttachUsers)
        Me.pnlBottom.Controls.Add(Me.lblApplyTo)
        Me.pnlBottom.Controls.Add(Me.btnOK)
        resources.ApplyResources(Me.pnlBottom, "pnlBottom")
        Me.pnlBottom.Name = "pnlBottom"
        '
        'dvAttachUsers
        '
        resources.ApplyResources(Me.dvAttachUsers, "dvAttachUsers")
        Me.dvAttachUsers.AllowDelete = True
        Me.dvAttachUsers.ConnectionString = ""
        Me.dvAttachUsers.ControlUseAt = dvAttachment.dvAttachment.UseAt.Client
        Me.dvAttachUsers.InnerBorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.[Default]
        Me.dvAttachUsers.InstanceID = 0
        Me.dvAttachUsers.IsAllowExternalUser = False
        Me.dvAttachUsers.IsAllowReadOnlyUser = False
        Me.dvAttachUsers.IsTriggeredByUser = False
        Me.dvAttachUsers.Name = "dvAttachUsers"
        Me.dvAttachUsers.ShowDynamicIndexUser = True
        Me.dvAttachUsers.ShowItemBorder = True
        Me.dvAttachUsers.ShowItemList = True
        Me.dvAttachUsers.ShowLinkButton = True
        Me.dvAttachUsers.ShowOnlyInitiator = True
        Me.dvAttachUsers.ShowSelectAll = False
        Me.dvAttachUsers.ShowWorkflowUser = True
        Me.dvAttachUsers.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        Me.dvAttachUsers.UserID = Nothing
        Me.dvAttachUsers.WorkflowID = ""
        '
        'lblApplyTo
        '
        resources.ApplyResources(Me.lblApplyTo, "lblApplyTo")
        Me.lblApplyTo.Name = "lblApplyTo"
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Tag = "Save"
        '
        'PanelControl3
        '
        Me.PanelControl3.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl3.Controls.Add(Me.lblChange)
        Me.PanelControl3.Controls.Add(Me.lnkResetLoad)
        Me.PanelControl3.Controls.Add(Me.lblNew)
        Me.PanelControl3.Controls.Add(Me.rdNewChange)
        resources.ApplyResources(Me.PanelControl3, "PanelControl3")
        Me.PanelControl3.Name = "PanelControl3"
        '
        'lblChange
        '
        resources.ApplyResources(Me.lblChange, "lblChange")
        Me.lblChange.Name = "lblChange"
        '
        'lnkResetLoad
        '
        resources.ApplyResources(Me.lnkResetLoad, "lnkResetLoad")
        Me.lnkResetLoad.Appearance.Options.UseTextOptions = True
        Me.lnkResetLoad.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.lnkResetLoad.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lnkResetLoad.Name = "lnkResetLoad"
        Me.lnkResetLoad.Tag = "Reset"
        '
        'lblNew
        '
        resources.ApplyResources(Me.lblNew, "lblNew")
        Me.lblNew.Name = "lblNew"
        '
        'rdNewChange
        '
        resources.ApplyResources(Me.rdNewChange, "rdNewChange")
        Me.rdNewChange.Name = "rdNewChange"
        Me.rdNewChange.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.rdNewChange.Properties.Appearance.Options.UseBackColor = True
        Me.rdNewChange.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdNewChange.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(resources.GetObject("rdNewChange.Properties.Items"), Object), resources.GetString("rdNewChange.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(CType(resources.GetObject("rdNewChange.Properties.Items2"), Object), resources.GetString("rdNewChange.Properties.Items3"))})
        '
        'dvUserDefaults
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.PanelControl1)
        Me.Name = "dvUserDefaults"
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.pnlProperty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProperty.ResumeLayout(False)
        CType(Me.prpUserDefaults, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        Me.pnlBottom.PerformLayout()
        CType(Me.PanelControl3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl3.ResumeLayout(False)
        Me.PanelControl3.PerformLayout()
        CType(Me.rdNewChange.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents prpUserDefaults As DevExpress.XtraVerticalGrid.PropertyGridControl
    Friend WithEvents pnlProperty As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PropertyDescriptionControl1 As DevExpress.XtraVerticalGrid.PropertyDescriptionControl
    Friend WithEvents pnlBottom As DevExpress.XtraEditors.PanelControl
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblApplyTo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lnkResetLoad As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents lblNew As DevExpress.XtraEditors.LabelControl
    Friend WithEvents rdNewChange As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents dvAttachUsers As dvAttachment.dvAttachment
    Friend WithEvents lblChange As DevExpress.XtraEditors.LabelControl

End Class
