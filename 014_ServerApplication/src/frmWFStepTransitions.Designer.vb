<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWFStepTransitions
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmWFStepTransitions))
        Me.cmdCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdSave = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.LabelControl6 = New DevExpress.XtraEditors.LabelControl()
        Me.DefaultToolTipController1 = New DevExpress.Utils.DefaultToolTipController(Me.components)
        Me.dvTransAction = New dvWFTransitionActions.dvWFTransitionActions()
        Me.dvAttachTo = New dvAttachment.dvAttachment()
        Me.chkOnlyAssign = New DevExpress.XtraEditors.CheckEdit()
        Me.cmdSetup = New DevExpress.XtraEditors.SimpleButton()
        Me.chkDigitallySign = New DevExpress.XtraEditors.CheckEdit()
        Me.StartNextWFInfo = New DevExpress.XtraEditors.LabelControl()
        Me.lkpNextWorkflow = New DevExpress.XtraEditors.LookUpEdit()
        Me.chkRelateDoc = New DevExpress.XtraEditors.CheckEdit()
        Me.lnkAddLink2 = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.btnEmail = New DevExpress.XtraEditors.SimpleButton()
        Me.ImageCollection1 = New DevExpress.Utils.ImageCollection(Me.components)
        Me.chkAttachDoc = New DevExpress.XtraEditors.CheckEdit()
        Me.lkpMovesToStep = New DevExpress.XtraEditors.LookUpEdit()
        Me.spinParticipantCount = New DevExpress.XtraEditors.SpinEdit()
        Me.LabelControl5 = New DevExpress.XtraEditors.LabelControl()
        Me.rdTransOccursWhen = New DevExpress.XtraEditors.RadioGroup()
        Me.LabelControl4 = New DevExpress.XtraEditors.LabelControl()
        Me.chkReqPwd = New DevExpress.XtraEditors.CheckEdit()
        Me.chkPreventAttachment = New DevExpress.XtraEditors.CheckEdit()
        Me.txtSubject = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl14 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl15 = New DevExpress.XtraEditors.LabelControl()
        Me.txtMessage = New DevExpress.XtraEditors.MemoEdit()
        Me.LabelControl16 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl17 = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.chkCompletesWF = New DevExpress.XtraEditors.CheckEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.txtActionName = New DevExpress.XtraEditors.TextEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.LabelControl19 = New DevExpress.XtraEditors.LabelControl()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.barMelranex = New DevExpress.XtraBars.BarButtonItem()
        Me.barNonMelranex = New DevExpress.XtraBars.BarButtonItem()
        Me.usersPopUp = New DevExpress.XtraBars.PopupMenu(Me.components)
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.chkOnlyAssign.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkDigitallySign.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpNextWorkflow.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkRelateDoc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lnkAddLink2.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkAttachDoc.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lkpMovesToStep.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spinParticipantCount.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rdTransOccursWhen.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkReqPwd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkPreventAttachment.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtSubject.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtMessage.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.chkCompletesWF.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtActionName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.usersPopUp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdSave
        '
        resources.ApplyResources(Me.cmdSave, "cmdSave")
        Me.cmdSave.Name = "cmdSave"
        '
        'PanelControl1
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.PanelControl1, CType(resources.GetObject("PanelControl1.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.PanelControl1.Controls.Add(Me.LabelControl6)
        Me.PanelControl1.Controls.Add(Me.chkOnlyAssign)
        Me.PanelControl1.Controls.Add(Me.cmdSetup)
        Me.PanelControl1.Controls.Add(Me.chkDigitallySign)
        Me.PanelControl1.Controls.Add(Me.StartNextWFInfo)
        Me.PanelControl1.Controls.Add(Me.lkpNextWorkflow)
        Me.PanelControl1.Controls.Add(Me.chkRelateDoc)
        Me.PanelControl1.Controls.Add(Me.lnkAddLink2)
        Me.PanelControl1.Controls.Add(Me.btnEmail)
        Me.PanelControl1.Controls.Add(Me.chkAttachDoc)
        Me.PanelControl1.Controls.Add(Me.dvTransAction)
        Me.PanelControl1.Controls.Add(Me.lkpMovesToStep)
        Me.PanelControl1.Controls.Add(Me.dvAttachTo)
        Me.PanelControl1.Controls.Add(Me.spinParticipantCount)
        Me.PanelControl1.Controls.Add(Me.LabelControl5)
        Me.PanelControl1.Controls.Add(Me.rdTransOccursWhen)
        Me.PanelControl1.Controls.Add(Me.LabelControl4)
        Me.PanelControl1.Controls.Add(Me.chkReqPwd)
        Me.PanelControl1.Controls.Add(Me.chkPreventAttachment)
        Me.PanelControl1.Controls.Add(Me.txtSubject)
        Me.PanelControl1.Controls.Add(Me.LabelControl14)
        Me.PanelControl1.Controls.Add(Me.LabelControl15)
        Me.PanelControl1.Controls.Add(Me.txtMessage)
        Me.PanelControl1.Controls.Add(Me.LabelControl16)
        Me.PanelControl1.Controls.Add(Me.LabelControl17)
        Me.PanelControl1.Controls.Add(Me.LabelControl3)
        Me.PanelControl1.Controls.Add(Me.chkCompletesWF)
        Me.PanelControl1.Controls.Add(Me.LabelControl2)
        Me.PanelControl1.Controls.Add(Me.txtActionName)
        Me.PanelControl1.Controls.Add(Me.LabelControl1)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'LabelControl6
        '
        Me.LabelControl6.Appearance.BackColor = CType(resources.GetObject("LabelControl6.Appearance.BackColor"), System.Drawing.Color)
        Me.LabelControl6.Appearance.Image = CType(resources.GetObject("LabelControl6.Appearance.Image"), System.Drawing.Image)
        resources.ApplyResources(Me.LabelControl6, "LabelControl6")
        Me.LabelControl6.Name = "LabelControl6"
        Me.LabelControl6.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'DefaultToolTipController1
        '
        '
        'DefaultToolTipController1.DefaultController
        '
        Me.DefaultToolTipController1.DefaultController.AutoPopDelay = 30000
        Me.DefaultToolTipController1.DefaultController.IconSize = DevExpress.Utils.ToolTipIconSize.Large
        Me.DefaultToolTipController1.DefaultController.InitialDelay = 1
        Me.DefaultToolTipController1.DefaultController.Rounded = True
        '
        'dvTransAction
        '
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.dvTransAction, CType(resources.GetObject("dvTransAction.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.dvTransAction.ConnectionString = ""
        resources.ApplyResources(Me.dvTransAction, "dvTransAction")
        Me.dvTransAction.Name = "dvTransAction"
        Me.dvTransAction.PropertyList = Nothing
        Me.dvTransAction.UserID = Nothing
        '
        'dvAttachTo
        '
        resources.ApplyResources(Me.dvAttachTo, "dvAttachTo")
        Me.dvAttachTo.AllowDelete = True
        Me.DefaultToolTipController1.SetAllowHtmlText(Me.dvAttachTo, CType(resources.GetObject("dvAttachTo.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        Me.dvAttachTo.BackColor = System.Drawing.SystemColors.Control
        Me.dvAttachTo.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dvAttachTo.ConnectionString = ""
        Me.dvAttachTo.ControlUseAt = dvAttachment.dvAttachment.UseAt.Workflow
        Me.dvAttachTo.IsTriggeredByUser = False
        Me.dvAttachTo.Name = "dvAttachTo"
        Me.dvAttachTo.ShowLinkButton = True
        Me.dvAttachTo.ShowOnlyInitiator = False
        Me.dvAttachTo.ShowWorkflowUser = True
        Me.dvAttachTo.UserControlMode = dvAttachment.dvAttachment.BrowseMode.Users
        Me.dvAttachTo.UserID = Nothing
        Me.dvAttachTo.WorkflowID = ""
        '
        'chkOnlyAssign
        '
        resources.ApplyResources(Me.chkOnlyAssign, "chkOnlyAssign")
        Me.chkOnlyAssign.Name = "chkOnlyAssign"
        Me.chkOnlyAssign.Properties.Caption = resources.GetString("chkOnlyAssign.Properties.Caption")
        '
        'cmdSetup
        '
        resources.ApplyResources(Me.cmdSetup, "cmdSetup")
        Me.cmdSetup.Name = "cmdSetup"
        '
        'chkDigitallySign
        '
        resources.ApplyResources(Me.chkDigitallySign, "chkDigitallySign")
        Me.chkDigitallySign.Name = "chkDigitallySign"
        Me.chkDigitallySign.Properties.Caption = resources.GetString("chkDigitallySign.Properties.Caption")
        '
        'StartNextWFInfo
        '
        Me.StartNextWFInfo.Appearance.BackColor = CType(resources.GetObject("StartNextWFInfo.Appearance.BackColor"), System.Drawing.Color)
        Me.StartNextWFInfo.Appearance.Image = CType(resources.GetObject("StartNextWFInfo.Appearance.Image"), System.Drawing.Image)
        resources.ApplyResources(Me.StartNextWFInfo, "StartNextWFInfo")
        Me.StartNextWFInfo.Name = "StartNextWFInfo"
        Me.StartNextWFInfo.ToolTipController = Me.DefaultToolTipController1.DefaultController
        '
        'lkpNextWorkflow
        '
        resources.ApplyResources(Me.lkpNextWorkflow, "lkpNextWorkflow")
        Me.lkpNextWorkflow.Name = "lkpNextWorkflow"
        Me.lkpNextWorkflow.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpNextWorkflow.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpNextWorkflow.Properties.NullText = resources.GetString("lkpNextWorkflow.Properties.NullText")
        '
        'chkRelateDoc
        '
        resources.ApplyResources(Me.chkRelateDoc, "chkRelateDoc")
        Me.chkRelateDoc.Name = "chkRelateDoc"
        Me.chkRelateDoc.Properties.Caption = resources.GetString("chkRelateDoc.Properties.Caption")
        '
        'lnkAddLink2
        '
        resources.ApplyResources(Me.lnkAddLink2, "lnkAddLink2")
        Me.lnkAddLink2.Name = "lnkAddLink2"
        '
        'btnEmail
        '
        Me.btnEmail.ImageIndex = 0
        Me.btnEmail.ImageList = Me.ImageCollection1
        Me.btnEmail.ImageLocation = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        resources.ApplyResources(Me.btnEmail, "btnEmail")
        Me.btnEmail.Name = "btnEmail"
        '
        'ImageCollection1
        '
        Me.ImageCollection1.ImageStream = CType(resources.GetObject("ImageCollection1.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.ImageCollection1.Images.SetKeyName(0, "contact_email.png")
        '
        'chkAttachDoc
        '
        resources.ApplyResources(Me.chkAttachDoc, "chkAttachDoc")
        Me.chkAttachDoc.Name = "chkAttachDoc"
        Me.chkAttachDoc.Properties.Caption = resources.GetString("chkAttachDoc.Properties.Caption")
        '
        'lkpMovesToStep
        '
        resources.ApplyResources(Me.lkpMovesToStep, "lkpMovesToStep")
        Me.lkpMovesToStep.Name = "lkpMovesToStep"
        Me.lkpMovesToStep.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpMovesToStep.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpMovesToStep.Properties.NullText = resources.GetString("lkpMovesToStep.Properties.NullText")
        '
        'spinParticipantCount
        '
        resources.ApplyResources(Me.spinParticipantCount, "spinParticipantCount")
        Me.spinParticipantCount.Name = "spinParticipantCount"
        Me.spinParticipantCount.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        Me.spinParticipantCount.Properties.Mask.EditMask = resources.GetString("spinParticipantCount.Properties.Mask.EditMask")
        Me.spinParticipantCount.Properties.MaxValue = New Decimal(New Integer() {365, 0, 0, 0})
        Me.spinParticipantCount.Properties.MinValue = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'LabelControl5
        '
        resources.ApplyResources(Me.LabelControl5, "LabelControl5")
        Me.LabelControl5.Name = "LabelControl5"
        '
        'rdTransOccursWhen
        '
        resources.ApplyResources(Me.rdTransOccursWhen, "rdTransOccursWhen")
        Me.rdTransOccursWhen.Name = "rdTransOccursWhen"
        Me.rdTransOccursWhen.Properties.Appearance.BackColor = CType(resources.GetObject("rdTransOccursWhen.Properties.Appearance.BackColor"), System.Drawing.Color)
        Me.rdTransOccursWhen.Properties.Appearance.Options.UseBackColor = True
        Me.rdTransOccursWhen.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.rdTransOccursWhen.Properties.Items.AddRange(New DevExpress.XtraEditors.Controls.RadioGroupItem() {New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdTransOccursWhen.Properties.Items"), resources.GetString("rdTransOccursWhen.Properties.Items1")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdTransOccursWhen.Properties.Items2"), resources.GetString("rdTransOccursWhen.Properties.Items3")), New DevExpress.XtraEditors.Controls.RadioGroupItem(resources.GetObject("rdTransOccursWhen.Properties.Items4"), resources.GetString("rdTransOccursWhen.Properties.Items5"))})
        '
        'LabelControl4
        '
        Me.LabelControl4.Appearance.Font = CType(resources.GetObject("LabelControl4.Appearance.Font"), System.Drawing.Font)
        resources.ApplyResources(Me.LabelControl4, "LabelControl4")
        Me.LabelControl4.Name = "LabelControl4"
        '
        'chkReqPwd
        '
        resources.ApplyResources(Me.chkReqPwd, "chkReqPwd")
        Me.chkReqPwd.Name = "chkReqPwd"
        Me.chkReqPwd.Properties.Caption = resources.GetString("chkReqPwd.Properties.Caption")
        '
        'chkPreventAttachment
        '
        resources.ApplyResources(Me.chkPreventAttachment, "chkPreventAttachment")
        Me.chkPreventAttachment.Name = "chkPreventAttachment"
        Me.chkPreventAttachment.Properties.Caption = resources.GetString("chkPreventAttachment.Properties.Caption")
        '
        'txtSubject
        '
        resources.ApplyResources(Me.txtSubject, "txtSubject")
        Me.txtSubject.Name = "txtSubject"
        Me.txtSubject.Properties.MaxLength = 999
        '
        'LabelControl14
        '
        resources.ApplyResources(Me.LabelControl14, "LabelControl14")
        Me.LabelControl14.Name = "LabelControl14"
        '
        'LabelControl15
        '
        resources.ApplyResources(Me.LabelControl15, "LabelControl15")
        Me.LabelControl15.Name = "LabelControl15"
        '
        'txtMessage
        '
        resources.ApplyResources(Me.txtMessage, "txtMessage")
        Me.txtMessage.Name = "txtMessage"
        Me.txtMessage.UseOptimizedRendering = True
        '
        'LabelControl16
        '
        resources.ApplyResources(Me.LabelControl16, "LabelControl16")
        Me.LabelControl16.Name = "LabelControl16"
        '
        'LabelControl17
        '
        Me.LabelControl17.Appearance.Font = CType(resources.GetObject("LabelControl17.Appearance.Font"), System.Drawing.Font)
        resources.ApplyResources(Me.LabelControl17, "LabelControl17")
        Me.LabelControl17.Name = "LabelControl17"
        '
        'LabelControl3
        '
        Me.LabelControl3.Appearance.Font = CType(resources.GetObject("LabelControl3.Appearance.Font"), System.Drawing.Font)
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'chkCompletesWF
        '
        resources.ApplyResources(Me.chkCompletesWF, "chkCompletesWF")
        Me.chkCompletesWF.Name = "chkCompletesWF"
        Me.chkCompletesWF.Properties.Caption = resources.GetString("chkCompletesWF.Properties.Caption")
        '
        'LabelControl2
        '
        resources.ApplyResources(Me.LabelControl2, "LabelControl2")
        Me.LabelControl2.Name = "LabelControl2"
        '
        'txtActionName
        '
        resources.ApplyResources(Me.txtActionName, "txtActionName")
        Me.txtActionName.Name = "txtActionName"
        Me.txtActionName.Properties.MaxLength = 255
        '
        'LabelControl1
        '
        resources.ApplyResources(Me.LabelControl1, "LabelControl1")
        Me.LabelControl1.Name = "LabelControl1"
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        resources.ApplyResources(Me.barDockControlTop, "barDockControlTop")
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        resources.ApplyResources(Me.barDockControlBottom, "barDockControlBottom")
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        resources.ApplyResources(Me.barDockControlLeft, "barDockControlLeft")
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        resources.ApplyResources(Me.barDockControlRight, "barDockControlRight")
        '
        'LabelControl19
        '
        Me.LabelControl19.Appearance.Font = CType(resources.GetObject("LabelControl19.Appearance.Font"), System.Drawing.Font)
        resources.ApplyResources(Me.LabelControl19, "LabelControl19")
        Me.LabelControl19.Name = "LabelControl19"
        '
        'BarManager1
        '
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.barMelranex, Me.barNonMelranex})
        Me.BarManager1.MaxItemId = 2
        '
        'barMelranex
        '
        resources.ApplyResources(Me.barMelranex, "barMelranex")
        Me.barMelranex.Id = 0
        Me.barMelranex.Name = "barMelranex"
        Me.barMelranex.Tag = "Melranex Users"
        '
        'barNonMelranex
        '
        resources.ApplyResources(Me.barNonMelranex, "barNonMelranex")
        Me.barNonMelranex.Id = 1
        Me.barNonMelranex.Name = "barNonMelranex"
        Me.barNonMelranex.Tag = "Non Melranex Users"
        '
        'usersPopUp
        '
        Me.usersPopUp.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.barMelranex), New DevExpress.XtraBars.LinkPersistInfo(Me.barNonMelranex)})
        Me.usersPopUp.Manager = Me.BarManager1
        Me.usersPopUp.Name = "usersPopUp"
        '
        'frmWFStepTransitions
        '
        Me.AcceptButton = Me.cmdSave
        Me.DefaultToolTipController1.SetAllowHtmlText(Me, CType(resources.GetObject("$this.AllowHtmlText"), DevExpress.Utils.DefaultBoolean))
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.LabelControl19)
        Me.Controls.Add(Me.PanelControl1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmWFStepTransitions"
        Me.ShowInTaskbar = False
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        Me.PanelControl1.PerformLayout()
        CType(Me.chkOnlyAssign.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkDigitallySign.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpNextWorkflow.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkRelateDoc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lnkAddLink2.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ImageCollection1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkAttachDoc.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lkpMovesToStep.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.spinParticipantCount.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.rdTransOccursWhen.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkReqPwd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkPreventAttachment.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtSubject.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtMessage.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.chkCompletesWF.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtActionName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.usersPopUp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cmdCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkCompletesWF As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtActionName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl17 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents rdTransOccursWhen As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkReqPwd As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkPreventAttachment As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents txtSubject As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl14 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl15 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtMessage As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents LabelControl16 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents spinParticipantCount As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents dvAttachTo As dvAttachment.dvAttachment
    Friend WithEvents lkpMovesToStep As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents dvTransAction As dvWFTransitionActions.dvWFTransitionActions
    Friend WithEvents chkAttachDoc As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btnEmail As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
    Friend WithEvents LabelControl19 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lnkAddLink2 As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barMelranex As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barNonMelranex As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents usersPopUp As DevExpress.XtraBars.PopupMenu
    Friend WithEvents chkRelateDoc As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lkpNextWorkflow As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents DefaultToolTipController1 As DevExpress.Utils.DefaultToolTipController
    Friend WithEvents StartNextWFInfo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmdSetup As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkDigitallySign As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkOnlyAssign As DevExpress.XtraEditors.CheckEdit
End Class
