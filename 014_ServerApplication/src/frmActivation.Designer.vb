<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmActivation
    Inherits DevExpress.XtraEditors.XtraForm

    'Lays out the controls that frmActivation.vb declares: registration details, the key entry,
    'the list of keys entered and the Activate / Continue trial / Cancel buttons.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.grpRegistration = New DevExpress.XtraEditors.GroupControl()
        Me.lblLicenceTo = New DevExpress.XtraEditors.LabelControl()
        Me.txtLicenceto = New DevExpress.XtraEditors.TextEdit()
        Me.lblContactName = New DevExpress.XtraEditors.LabelControl()
        Me.txtContactName = New DevExpress.XtraEditors.TextEdit()
        Me.lblEmail = New DevExpress.XtraEditors.LabelControl()
        Me.txtEmail = New DevExpress.XtraEditors.TextEdit()
        Me.lblCountry = New DevExpress.XtraEditors.LabelControl()
        Me.cmbCountry = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblTypeBusniss = New DevExpress.XtraEditors.LabelControl()
        Me.cmbBussiType = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblHere = New DevExpress.XtraEditors.LabelControl()
        Me.cmbHere = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblSpecify = New DevExpress.XtraEditors.LabelControl()
        Me.txtHere = New DevExpress.XtraEditors.TextEdit()
        Me.lblNote = New DevExpress.XtraEditors.LabelControl()
        Me.grpFirstLast = New DevExpress.XtraEditors.GroupControl()
        Me.lblFirst = New DevExpress.XtraEditors.LabelControl()
        Me.txtFirst = New DevExpress.XtraEditors.TextEdit()
        Me.lblLast = New DevExpress.XtraEditors.LabelControl()
        Me.txtLast = New DevExpress.XtraEditors.TextEdit()
        Me.grpKey = New DevExpress.XtraEditors.GroupControl()
        Me.Label1 = New DevExpress.XtraEditors.LabelControl()
        Me.txtkey = New DevExpress.XtraEditors.TextEdit()
        Me.lblArrow = New DevExpress.XtraEditors.LabelControl()
        Me.cmdAddKey = New DevExpress.XtraEditors.SimpleButton()
        Me.grpKeys = New DevExpress.XtraEditors.GroupControl()
        Me.gdKeys = New DevExpress.XtraGrid.GridControl()
        Me.gvKeys = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridView1 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.GridView2 = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.btnContinueTrial = New DevExpress.XtraEditors.SimpleButton()
        Me.lnkExtendTrial = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.CmdActivate = New DevExpress.XtraEditors.SimpleButton()
        Me.cmdCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.grpRegistration.SuspendLayout()
        Me.grpFirstLast.SuspendLayout()
        Me.grpKey.SuspendLayout()
        Me.grpKeys.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpRegistration
        '
        Me.grpRegistration.Text = "Registration"
        Me.grpRegistration.Location = New System.Drawing.Point(10, 10)
        Me.grpRegistration.Size = New System.Drawing.Size(620, 190)
        Me.grpRegistration.Name = "grpRegistration"
        Me.grpRegistration.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblLicenceTo, Me.txtLicenceto, Me.lblContactName, Me.txtContactName, Me.lblEmail, Me.txtEmail, Me.lblCountry, Me.cmbCountry, Me.lblTypeBusniss, Me.cmbBussiType, Me.lblHere, Me.cmbHere, Me.lblSpecify, Me.txtHere, Me.lblNote})
        Me.lblLicenceTo.Text = "Licensed to:"
        Me.lblLicenceTo.Location = New System.Drawing.Point(12, 32)
        Me.lblLicenceTo.Name = "lblLicenceTo"
        Me.txtLicenceto.Location = New System.Drawing.Point(150, 29)
        Me.txtLicenceto.Size = New System.Drawing.Size(450, 20)
        Me.txtLicenceto.Name = "txtLicenceto"
        Me.lblContactName.Text = "Contact name:"
        Me.lblContactName.Location = New System.Drawing.Point(12, 58)
        Me.lblContactName.Name = "lblContactName"
        Me.txtContactName.Location = New System.Drawing.Point(150, 55)
        Me.txtContactName.Size = New System.Drawing.Size(450, 20)
        Me.txtContactName.Name = "txtContactName"
        Me.lblEmail.Text = "E-mail:"
        Me.lblEmail.Location = New System.Drawing.Point(12, 84)
        Me.lblEmail.Name = "lblEmail"
        Me.txtEmail.Location = New System.Drawing.Point(150, 81)
        Me.txtEmail.Size = New System.Drawing.Size(450, 20)
        Me.txtEmail.Name = "txtEmail"
        Me.lblCountry.Text = "Country:"
        Me.lblCountry.Location = New System.Drawing.Point(12, 110)
        Me.lblCountry.Name = "lblCountry"
        Me.cmbCountry.Location = New System.Drawing.Point(150, 107)
        Me.cmbCountry.Size = New System.Drawing.Size(160, 20)
        Me.cmbCountry.Name = "cmbCountry"
        Me.lblTypeBusniss.Text = "Type of business:"
        Me.lblTypeBusniss.Location = New System.Drawing.Point(320, 110)
        Me.lblTypeBusniss.Name = "lblTypeBusniss"
        Me.cmbBussiType.Location = New System.Drawing.Point(430, 107)
        Me.cmbBussiType.Size = New System.Drawing.Size(170, 20)
        Me.cmbBussiType.Name = "cmbBussiType"
        Me.lblHere.Text = "How did you hear of us:"
        Me.lblHere.Location = New System.Drawing.Point(12, 136)
        Me.lblHere.Name = "lblHere"
        Me.cmbHere.Location = New System.Drawing.Point(150, 133)
        Me.cmbHere.Size = New System.Drawing.Size(160, 20)
        Me.cmbHere.Name = "cmbHere"
        Me.lblSpecify.Text = "Please specify:"
        Me.lblSpecify.Location = New System.Drawing.Point(320, 136)
        Me.lblSpecify.Name = "lblSpecify"
        Me.txtHere.Location = New System.Drawing.Point(430, 133)
        Me.txtHere.Size = New System.Drawing.Size(170, 20)
        Me.txtHere.Name = "txtHere"
        Me.lblNote.Text = "The licence is registered to the name entered above."
        Me.lblNote.Location = New System.Drawing.Point(12, 164)
        Me.lblNote.Name = "lblNote"
        '
        'grpFirstLast
        '
        Me.grpFirstLast.Text = "Administrator"
        Me.grpFirstLast.Location = New System.Drawing.Point(10, 205)
        Me.grpFirstLast.Size = New System.Drawing.Size(620, 60)
        Me.grpFirstLast.Name = "grpFirstLast"
        Me.grpFirstLast.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblFirst, Me.txtFirst, Me.lblLast, Me.txtLast})
        Me.lblFirst.Text = "First name:"
        Me.lblFirst.Location = New System.Drawing.Point(12, 32)
        Me.lblFirst.Name = "lblFirst"
        Me.txtFirst.Location = New System.Drawing.Point(150, 29)
        Me.txtFirst.Size = New System.Drawing.Size(160, 20)
        Me.txtFirst.Name = "txtFirst"
        Me.lblLast.Text = "Last name:"
        Me.lblLast.Location = New System.Drawing.Point(320, 32)
        Me.lblLast.Name = "lblLast"
        Me.txtLast.Location = New System.Drawing.Point(430, 29)
        Me.txtLast.Size = New System.Drawing.Size(170, 20)
        Me.txtLast.Name = "txtLast"
        '
        'grpKey
        '
        Me.grpKey.Text = "Licence key"
        Me.grpKey.Location = New System.Drawing.Point(10, 270)
        Me.grpKey.Size = New System.Drawing.Size(620, 60)
        Me.grpKey.Name = "grpKey"
        Me.grpKey.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtkey, Me.lblArrow, Me.cmdAddKey})
        Me.Label1.Text = "Key:"
        Me.Label1.Location = New System.Drawing.Point(12, 32)
        Me.Label1.Name = "Label1"
        Me.txtkey.Location = New System.Drawing.Point(150, 29)
        Me.txtkey.Size = New System.Drawing.Size(330, 20)
        Me.txtkey.Name = "txtkey"
        Me.lblArrow.Text = ">"
        Me.lblArrow.Location = New System.Drawing.Point(488, 32)
        Me.lblArrow.Name = "lblArrow"
        Me.cmdAddKey.Text = "Add key"
        Me.cmdAddKey.Location = New System.Drawing.Point(505, 27)
        Me.cmdAddKey.Size = New System.Drawing.Size(95, 23)
        Me.cmdAddKey.Name = "cmdAddKey"
        '
        'grpKeys
        '
        Me.grpKeys.Text = "Keys to activate"
        Me.grpKeys.Location = New System.Drawing.Point(10, 335)
        Me.grpKeys.Size = New System.Drawing.Size(620, 170)
        Me.grpKeys.Name = "grpKeys"
        Me.grpKeys.Controls.Add(Me.gdKeys)
        Me.gdKeys.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gdKeys.MainView = Me.gvKeys
        Me.gdKeys.Name = "gdKeys"
        Me.gdKeys.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvKeys, Me.GridView1, Me.GridView2})
        Me.gvKeys.GridControl = Me.gdKeys
        Me.gvKeys.Name = "gvKeys"
        Me.gvKeys.OptionsBehavior.Editable = False
        Me.GridView1.GridControl = Me.gdKeys
        Me.GridView1.Name = "GridView1"
        Me.GridView2.GridControl = Me.gdKeys
        Me.GridView2.Name = "GridView2"
        '
        'buttons
        '
        Me.btnContinueTrial.Text = "Continue trial"
        Me.btnContinueTrial.Location = New System.Drawing.Point(10, 515)
        Me.btnContinueTrial.Size = New System.Drawing.Size(110, 25)
        Me.btnContinueTrial.Name = "btnContinueTrial"
        Me.lnkExtendTrial.EditValue = "Extend trial"
        Me.lnkExtendTrial.Location = New System.Drawing.Point(130, 518)
        Me.lnkExtendTrial.Size = New System.Drawing.Size(100, 20)
        Me.lnkExtendTrial.Name = "lnkExtendTrial"
        Me.CmdActivate.Text = "Activate"
        Me.CmdActivate.Location = New System.Drawing.Point(430, 515)
        Me.CmdActivate.Size = New System.Drawing.Size(95, 25)
        Me.CmdActivate.Name = "CmdActivate"
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.Location = New System.Drawing.Point(535, 515)
        Me.cmdCancel.Size = New System.Drawing.Size(95, 25)
        Me.cmdCancel.Name = "cmdCancel"
        '
        'frmActivation
        '
        Me.AcceptButton = Me.CmdActivate
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(640, 550)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.grpRegistration, Me.grpFirstLast, Me.grpKey, Me.grpKeys, Me.btnContinueTrial, Me.lnkExtendTrial, Me.CmdActivate, Me.cmdCancel})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmActivation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Product Activation"
        Me.grpRegistration.ResumeLayout(False)
        Me.grpFirstLast.ResumeLayout(False)
        Me.grpKey.ResumeLayout(False)
        Me.grpKeys.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents lnkExtendTrial As DevExpress.XtraEditors.HyperLinkEdit

End Class
