<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmKeyDetails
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmKeyDetails))
        Me.gdkeys = New DevExpress.XtraGrid.GridControl()
        Me.gvkeys = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.grpRegistration = New DevExpress.XtraEditors.GroupControl()
        Me.lblSpecify = New System.Windows.Forms.Label()
        Me.txtHere = New DevExpress.XtraEditors.TextEdit()
        Me.lblHere = New System.Windows.Forms.Label()
        Me.cmbHere = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblFieldReq = New System.Windows.Forms.Label()
        Me.cmbOccuption = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.cmbCountry = New DevExpress.XtraEditors.ComboBoxEdit()
        Me.lblOccupation = New System.Windows.Forms.Label()
        Me.lblCountry = New System.Windows.Forms.Label()
        Me.lblLname = New System.Windows.Forms.Label()
        Me.txtLname = New DevExpress.XtraEditors.TextEdit()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.lblFName = New System.Windows.Forms.Label()
        Me.txtFName = New DevExpress.XtraEditors.TextEdit()
        Me.txtEmail = New DevExpress.XtraEditors.TextEdit()
        Me.cmdOK = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.gdkeys, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvkeys, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpRegistration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpRegistration.SuspendLayout()
        CType(Me.txtHere.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbHere.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbOccuption.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cmbCountry.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtLname.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtFName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEmail.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gdkeys
        '
        resources.ApplyResources(Me.gdkeys, "gdkeys")
        Me.gdkeys.MainView = Me.gvkeys
        Me.gdkeys.Name = "gdkeys"
        Me.gdkeys.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvkeys})
        '
        'gvkeys
        '
        Me.gvkeys.GridControl = Me.gdkeys
        Me.gvkeys.Name = "gvkeys"
        Me.gvkeys.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvkeys.OptionsBehavior.Editable = False
        Me.gvkeys.OptionsCustomization.AllowColumnMoving = False
        Me.gvkeys.OptionsCustomization.AllowColumnResizing = False
        Me.gvkeys.OptionsCustomization.AllowFilter = False
        Me.gvkeys.OptionsCustomization.AllowSort = False
        Me.gvkeys.OptionsMenu.EnableColumnMenu = False
        Me.gvkeys.OptionsMenu.EnableFooterMenu = False
        Me.gvkeys.OptionsMenu.EnableGroupPanelMenu = False
        Me.gvkeys.OptionsView.ShowGroupPanel = False
        Me.gvkeys.OptionsView.ShowIndicator = False
        '
        'grpRegistration
        '
        Me.grpRegistration.AppearanceCaption.Font = CType(resources.GetObject("grpRegistration.AppearanceCaption.Font"), System.Drawing.Font)
        Me.grpRegistration.AppearanceCaption.Options.UseFont = True
        Me.grpRegistration.Controls.Add(Me.lblSpecify)
        Me.grpRegistration.Controls.Add(Me.txtHere)
        Me.grpRegistration.Controls.Add(Me.lblHere)
        Me.grpRegistration.Controls.Add(Me.cmbHere)
        Me.grpRegistration.Controls.Add(Me.lblFieldReq)
        Me.grpRegistration.Controls.Add(Me.cmbOccuption)
        Me.grpRegistration.Controls.Add(Me.cmbCountry)
        Me.grpRegistration.Controls.Add(Me.lblOccupation)
        Me.grpRegistration.Controls.Add(Me.lblCountry)
        Me.grpRegistration.Controls.Add(Me.lblLname)
        Me.grpRegistration.Controls.Add(Me.txtLname)
        Me.grpRegistration.Controls.Add(Me.lblEmail)
        Me.grpRegistration.Controls.Add(Me.lblFName)
        Me.grpRegistration.Controls.Add(Me.txtFName)
        Me.grpRegistration.Controls.Add(Me.txtEmail)
        resources.ApplyResources(Me.grpRegistration, "grpRegistration")
        Me.grpRegistration.LookAndFeel.UseDefaultLookAndFeel = False
        Me.grpRegistration.Name = "grpRegistration"
        '
        'lblSpecify
        '
        resources.ApplyResources(Me.lblSpecify, "lblSpecify")
        Me.lblSpecify.BackColor = System.Drawing.Color.Transparent
        Me.lblSpecify.ForeColor = System.Drawing.Color.Black
        Me.lblSpecify.Name = "lblSpecify"
        '
        'txtHere
        '
        resources.ApplyResources(Me.txtHere, "txtHere")
        Me.txtHere.Name = "txtHere"
        Me.txtHere.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.txtHere.Properties.MaxLength = 100
        '
        'lblHere
        '
        resources.ApplyResources(Me.lblHere, "lblHere")
        Me.lblHere.BackColor = System.Drawing.Color.Transparent
        Me.lblHere.ForeColor = System.Drawing.Color.Black
        Me.lblHere.Name = "lblHere"
        '
        'cmbHere
        '
        resources.ApplyResources(Me.cmbHere, "cmbHere")
        Me.cmbHere.Name = "cmbHere"
        Me.cmbHere.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbHere.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbHere.Properties.ImmediatePopup = True
        Me.cmbHere.Properties.Items.AddRange(New Object() {resources.GetString("cmbHere.Properties.Items"), resources.GetString("cmbHere.Properties.Items1"), resources.GetString("cmbHere.Properties.Items2"),
            resources.GetString("cmbHere.Properties.Items3"), resources.GetString("cmbHere.Properties.Items4"), resources.GetString("cmbHere.Properties.Items5")})
        Me.cmbHere.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.cmbHere.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        '
        'lblFieldReq
        '
        resources.ApplyResources(Me.lblFieldReq, "lblFieldReq")
        Me.lblFieldReq.Name = "lblFieldReq"
        '
        'cmbOccuption
        '
        resources.ApplyResources(Me.cmbOccuption, "cmbOccuption")
        Me.cmbOccuption.Name = "cmbOccuption"
        Me.cmbOccuption.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbOccuption.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbOccuption.Properties.ImmediatePopup = True
        Me.cmbOccuption.Properties.Items.AddRange(New Object() {resources.GetString("cmbOccuption.Properties.Items"), resources.GetString("cmbOccuption.Properties.Items1"), resources.GetString("cmbOccuption.Properties.Items2"),
            resources.GetString("cmbOccuption.Properties.Items3"), resources.GetString("cmbOccuption.Properties.Items4"), resources.GetString("cmbOccuption.Properties.Items5"),
            resources.GetString("cmbOccuption.Properties.Items6"), resources.GetString("cmbOccuption.Properties.Items7"), resources.GetString("cmbOccuption.Properties.Items8"),
            resources.GetString("cmbOccuption.Properties.Items9"), resources.GetString("cmbOccuption.Properties.Items10"), resources.GetString("cmbOccuption.Properties.Items11"),
            resources.GetString("cmbOccuption.Properties.Items12"), resources.GetString("cmbOccuption.Properties.Items13"), resources.GetString("cmbOccuption.Properties.Items14"),
            resources.GetString("cmbOccuption.Properties.Items15"), resources.GetString("cmbOccuption.Properties.Items16"), resources.GetString("cmbOccuption.Properties.Items17"),
            resources.GetString("cmbOccuption.Properties.Items18")})
        Me.cmbOccuption.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.cmbOccuption.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        '
        'cmbCountry
        '
        resources.ApplyResources(Me.cmbCountry, "cmbCountry")
        Me.cmbCountry.Name = "cmbCountry"
        Me.cmbCountry.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("cmbCountry.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.cmbCountry.Properties.ImmediatePopup = True
        Me.cmbCountry.Properties.Items.AddRange(New Object() {resources.GetString("cmbCountry.Properties.Items"), resources.GetString("cmbCountry.Properties.Items1"), resources.GetString("cmbCountry.Properties.Items2"),
            resources.GetString("cmbCountry.Properties.Items3"), resources.GetString("cmbCountry.Properties.Items4"), resources.GetString("cmbCountry.Properties.Items5"),
            resources.GetString("cmbCountry.Properties.Items6"), resources.GetString("cmbCountry.Properties.Items7"), resources.GetString("cmbCountry.Properties.Items8"),
            resources.GetString("cmbCountry.Properties.Items9"), resources.GetString("cmbCountry.Properties.Items10"), resources.GetString("cmbCountry.Properties.Items11"),
            resources.GetString("cmbCountry.Properties.Items12"), resources.GetString("cmbCountry.Properties.Items13"), resources.GetString("cmbCountry.Properties.Items14"),
            resources.GetString("cmbCountry.Properties.Items15"), resources.GetString("cmbCountry.Properties.Items16"), resources.GetString("cmbCountry.Properties.Items17"),
            resources.GetString("cmbCountry.Properties.Items18"), resources.GetString("cmbCountry.Properties.Items19"), resources.GetString("cmbCountry.Properties.Items20"),
            resources.GetString("cmbCountry.Properties.Items21"), resources.GetString("cmbCountry.Properties.Items22"), resources.GetString("cmbCountry.Properties.Items23"),
            resources.GetString("cmbCountry.Properties.Items24"), resources.GetString("cmbCountry.Properties.Items25"), resources.GetString("cmbCountry.Properties.Items26"),
            resources.GetString("cmbCountry.Properties.Items27"), resources.GetString("cmbCountry.Properties.Items28"), resources.GetString("cmbCountry.Properties.Items29"),
            resources.GetString("cmbCountry.Properties.Items30"), resources.GetString("cmbCountry.Properties.Items31"), resources.GetString("cmbCountry.Properties.Items32"),
            resources.GetString("cmbCountry.Properties.Items33"), resources.GetString("cmbCountry.Properties.Items34"), resources.GetString("cmbCountry.Properties.Items35"),
            resources.GetString("cmbCountry.Properties.Items36"), resources.GetString("cmbCountry.Properties.Items37"), resources.GetString("cmbCountry.Properties.Items38"),
            resources.GetString("cmbCountry.Properties.Items39"), resources.GetString("cmbCountry.Properties.Items40"), resources.GetString("cmbCountry.Properties.Items41"),
            resources.GetString("cmbCountry.Properties.Items42"), resources.GetString("cmbCountry.Properties.Items43"), resources.GetString("cmbCountry.Properties.Items44"),
            resources.GetString("cmbCountry.Properties.Items45"), resources.GetString("cmbCountry.Properties.Items46"), resources.GetString("cmbCountry.Properties.Items47"),
            resources.GetString("cmbCountry.Properties.Items48"), resources.GetString("cmbCountry.Properties.Items49"), resources.GetString("cmbCountry.Properties.Items50"),
            resources.GetString("cmbCountry.Properties.Items51"), resources.GetString("cmbCountry.Properties.Items52"), resources.GetString("cmbCountry.Properties.Items53"),
            resources.GetString("cmbCountry.Properties.Items54"), resources.GetString("cmbCountry.Properties.Items55"), resources.GetString("cmbCountry.Properties.Items56"),
            resources.GetString("cmbCountry.Properties.Items57"), resources.GetString("cmbCountry.Properties.Items58"), resources.GetString("cmbCountry.Properties.Items59"),
            resources.GetString("cmbCountry.Properties.Items60"), resources.GetString("cmbCountry.Properties.Items61"), resources.GetString("cmbCountry.Properties.Items62"),
            resources.GetString("cmbCountry.Properties.Items63"), resources.GetString("cmbCountry.Properties.Items64"), resources.GetString("cmbCountry.Properties.Items65"),
            resources.GetString("cmbCountry.Properties.Items66"), resources.GetString("cmbCountry.Properties.Items67"), resources.GetString("cmbCountry.Properties.Items68"),
            resources.GetString("cmbCountry.Properties.Items69"), resources.GetString("cmbCountry.Properties.Items70"), resources.GetString("cmbCountry.Properties.Items71"),
            resources.GetString("cmbCountry.Properties.Items72"), resources.GetString("cmbCountry.Properties.Items73"), resources.GetString("cmbCountry.Properties.Items74"),
            resources.GetString("cmbCountry.Properties.Items75"), resources.GetString("cmbCountry.Properties.Items76"), resources.GetString("cmbCountry.Properties.Items77"),
            resources.GetString("cmbCountry.Properties.Items78"), resources.GetString("cmbCountry.Properties.Items79"), resources.GetString("cmbCountry.Properties.Items80"),
            resources.GetString("cmbCountry.Properties.Items81"), resources.GetString("cmbCountry.Properties.Items82"), resources.GetString("cmbCountry.Properties.Items83"),
            resources.GetString("cmbCountry.Properties.Items84"), resources.GetString("cmbCountry.Properties.Items85"), resources.GetString("cmbCountry.Properties.Items86"),
            resources.GetString("cmbCountry.Properties.Items87"), resources.GetString("cmbCountry.Properties.Items88"), resources.GetString("cmbCountry.Properties.Items89"),
            resources.GetString("cmbCountry.Properties.Items90"), resources.GetString("cmbCountry.Properties.Items91"), resources.GetString("cmbCountry.Properties.Items92"),
            resources.GetString("cmbCountry.Properties.Items93"), resources.GetString("cmbCountry.Properties.Items94"), resources.GetString("cmbCountry.Properties.Items95"),
            resources.GetString("cmbCountry.Properties.Items96"), resources.GetString("cmbCountry.Properties.Items97"), resources.GetString("cmbCountry.Properties.Items98"),
            resources.GetString("cmbCountry.Properties.Items99"), resources.GetString("cmbCountry.Properties.Items100"), resources.GetString("cmbCountry.Properties.Items101"),
            resources.GetString("cmbCountry.Properties.Items102"), resources.GetString("cmbCountry.Properties.Items103"), resources.GetString("cmbCountry.Properties.Items104"),
            resources.GetString("cmbCountry.Properties.Items105"), resources.GetString("cmbCountry.Properties.Items106"), resources.GetString("cmbCountry.Properties.Items107"),
            resources.GetString("cmbCountry.Properties.Items108"), resources.GetString("cmbCountry.Properties.Items109"), resources.GetString("cmbCountry.Properties.Items110"),
            resources.GetString("cmbCountry.Properties.Items111"), resources.GetString("cmbCountry.Properties.Items112"), resources.GetString("cmbCountry.Properties.Items113"),
            resources.GetString("cmbCountry.Properties.Items114"), resources.GetString("cmbCountry.Properties.Items115"), resources.GetString("cmbCountry.Properties.Items116"),
            resources.GetString("cmbCountry.Properties.Items117"), resources.GetString("cmbCountry.Properties.Items118"), resources.GetString("cmbCountry.Properties.Items119"),
            resources.GetString("cmbCountry.Properties.Items120"), resources.GetString("cmbCountry.Properties.Items121"), resources.GetString("cmbCountry.Properties.Items122"),
            resources.GetString("cmbCountry.Properties.Items123"), resources.GetString("cmbCountry.Properties.Items124"), resources.GetString("cmbCountry.Properties.Items125"),
            resources.GetString("cmbCountry.Properties.Items126"), resources.GetString("cmbCountry.Properties.Items127"), resources.GetString("cmbCountry.Properties.Items128"),
            resources.GetString("cmbCountry.Properties.Items129"), resources.GetString("cmbCountry.Properties.Items130"), resources.GetString("cmbCountry.Properties.Items131"),
            resources.GetString("cmbCountry.Properties.Items132"), resources.GetString("cmbCountry.Properties.Items133"), resources.GetString("cmbCountry.Properties.Items134"),
            resources.GetString("cmbCountry.Properties.Items135"), resources.GetString("cmbCountry.Properties.Items136"), resources.GetString("cmbCountry.Properties.Items137"),
            resources.GetString("cmbCountry.Properties.Items138"), resources.GetString("cmbCountry.Properties.Items139"), resources.GetString("cmbCountry.Properties.Items140"),
            resources.GetString("cmbCountry.Properties.Items141"), resources.GetString("cmbCountry.Properties.Items142"), resources.GetString("cmbCountry.Properties.Items143"),
            resources.GetString("cmbCountry.Properties.Items144"), resources.GetString("cmbCountry.Properties.Items145"), resources.GetString("cmbCountry.Properties.Items146"),
            resources.GetString("cmbCountry.Properties.Items147"), resources.GetString("cmbCountry.Properties.Items148"), resources.GetString("cmbCountry.Properties.Items149"),
            resources.GetString("cmbCountry.Properties.Items150"), resources.GetString("cmbCountry.Properties.Items151"), resources.GetString("cmbCountry.Properties.Items152"),
            resources.GetString("cmbCountry.Properties.Items153"), resources.GetString("cmbCountry.Properties.Items154"), resources.GetString("cmbCountry.Properties.Items155"),
            resources.GetString("cmbCountry.Properties.Items156"), resources.GetString("cmbCountry.Properties.Items157"), resources.GetString("cmbCountry.Properties.Items158"),
            resources.GetString("cmbCountry.Properties.Items159"), resources.GetString("cmbCountry.Properties.Items160"), resources.GetString("cmbCountry.Properties.Items161"),
            resources.GetString("cmbCountry.Properties.Items162"), resources.GetString("cmbCountry.Properties.Items163"), resources.GetString("cmbCountry.Properties.Items164"),
            resources.GetString("cmbCountry.Properties.Items165"), resources.GetString("cmbCountry.Properties.Items166"), resources.GetString("cmbCountry.Properties.Items167"),
            resources.GetString("cmbCountry.Properties.Items168"), resources.GetString("cmbCountry.Properties.Items169"), resources.GetString("cmbCountry.Properties.Items170"),
            resources.GetString("cmbCountry.Properties.Items171"), resources.GetString("cmbCountry.Properties.Items172"), resources.GetString("cmbCountry.Properties.Items173"),
            resources.GetString("cmbCountry.Properties.Items174"), resources.GetString("cmbCountry.Properties.Items175"), resources.GetString("cmbCountry.Properties.Items176"),
            resources.GetString("cmbCountry.Properties.Items177"), resources.GetString("cmbCountry.Properties.Items178"), resources.GetString("cmbCountry.Properties.Items179"),
            resources.GetString("cmbCountry.Properties.Items180"), resources.GetString("cmbCountry.Properties.Items181"), resources.GetString("cmbCountry.Properties.Items182"),
            resources.GetString("cmbCountry.Properties.Items183"), resources.GetString("cmbCountry.Properties.Items184"), resources.GetString("cmbCountry.Properties.Items185"),
            resources.GetString("cmbCountry.Properties.Items186"), resources.GetString("cmbCountry.Properties.Items187"), resources.GetString("cmbCountry.Properties.Items188"),
            resources.GetString("cmbCountry.Properties.Items189"), resources.GetString("cmbCountry.Properties.Items190"), resources.GetString("cmbCountry.Properties.Items191"),
            resources.GetString("cmbCountry.Properties.Items192"), resources.GetString("cmbCountry.Properties.Items193"), resources.GetString("cmbCountry.Properties.Items194"),
            resources.GetString("cmbCountry.Properties.Items195"), resources.GetString("cmbCountry.Properties.Items196"), resources.GetString("cmbCountry.Properties.Items197"),
            resources.GetString("cmbCountry.Properties.Items198"), resources.GetString("cmbCountry.Properties.Items199"), resources.GetString("cmbCountry.Properties.Items200"),
            resources.GetString("cmbCountry.Properties.Items201"), resources.GetString("cmbCountry.Properties.Items202"), resources.GetString("cmbCountry.Properties.Items203"),
            resources.GetString("cmbCountry.Properties.Items204"), resources.GetString("cmbCountry.Properties.Items205"), resources.GetString("cmbCountry.Properties.Items206"),
            resources.GetString("cmbCountry.Properties.Items207"), resources.GetString("cmbCountry.Properties.Items208"), resources.GetString("cmbCountry.Properties.Items209"),
            resources.GetString("cmbCountry.Properties.Items210")})
        Me.cmbCountry.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.cmbCountry.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor
        '
        'lblOccupation
        '
        resources.ApplyResources(Me.lblOccupation, "lblOccupation")
        Me.lblOccupation.BackColor = System.Drawing.Color.Transparent
        Me.lblOccupation.ForeColor = System.Drawing.Color.Black
        Me.lblOccupation.Name = "lblOccupation"
        '
        'lblCountry
        '
        resources.ApplyResources(Me.lblCountry, "lblCountry")
        Me.lblCountry.BackColor = System.Drawing.Color.Transparent
        Me.lblCountry.ForeColor = System.Drawing.Color.Black
        Me.lblCountry.Name = "lblCountry"
        '
        'lblLname
        '
        resources.ApplyResources(Me.lblLname, "lblLname")
        Me.lblLname.BackColor = System.Drawing.Color.Transparent
        Me.lblLname.ForeColor = System.Drawing.Color.Black
        Me.lblLname.Name = "lblLname"
        '
        'txtLname
        '
        resources.ApplyResources(Me.txtLname, "txtLname")
        Me.txtLname.Name = "txtLname"
        Me.txtLname.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.txtLname.Properties.MaxLength = 100
        '
        'lblEmail
        '
        resources.ApplyResources(Me.lblEmail, "lblEmail")
        Me.lblEmail.BackColor = System.Drawing.Color.Transparent
        Me.lblEmail.ForeColor = System.Drawing.Color.Black
        Me.lblEmail.Name = "lblEmail"
        '
        'lblFName
        '
        resources.ApplyResources(Me.lblFName, "lblFName")
        Me.lblFName.BackColor = System.Drawing.Color.Transparent
        Me.lblFName.ForeColor = System.Drawing.Color.Black
        Me.lblFName.Name = "lblFName"
        '
        'txtFName
        '
        resources.ApplyResources(Me.txtFName, "txtFName")
        Me.txtFName.Name = "txtFName"
        Me.txtFName.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.txtFName.Properties.MaxLength = 100
        '
        'txtEmail
        '
        resources.ApplyResources(Me.txtEmail, "txtEmail")
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Properties.LookAndFeel.UseDefaultLookAndFeel = False
        Me.txtEmail.Properties.MaxLength = 100
        '
        'cmdOK
        '
        resources.ApplyResources(Me.cmdOK, "cmdOK")
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Tag = "1"
        '
        'FrmKeyDetails
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.grpRegistration)
        Me.Controls.Add(Me.gdkeys)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmKeyDetails"
        CType(Me.gdkeys, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvkeys, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpRegistration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpRegistration.ResumeLayout(False)
        Me.grpRegistration.PerformLayout()
        CType(Me.txtHere.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbHere.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbOccuption.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cmbCountry.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtLname.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtFName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEmail.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents gdkeys As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvkeys As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents grpRegistration As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblSpecify As System.Windows.Forms.Label
    Friend WithEvents txtHere As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblHere As System.Windows.Forms.Label
    Friend WithEvents cmbHere As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblFieldReq As System.Windows.Forms.Label
    Friend WithEvents cmbOccuption As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cmbCountry As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblOccupation As System.Windows.Forms.Label
    Friend WithEvents lblCountry As System.Windows.Forms.Label
    Friend WithEvents lblLname As System.Windows.Forms.Label
    Friend WithEvents txtLname As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents lblFName As System.Windows.Forms.Label
    Friend WithEvents txtFName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtEmail As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cmdOK As DevExpress.XtraEditors.SimpleButton
End Class
