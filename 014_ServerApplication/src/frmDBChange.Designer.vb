<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmDBChange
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
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDBChange))
        Me.pnlExistanceInstance = New DevExpress.XtraEditors.PanelControl()
        Me.txtDBUser = New DevExpress.XtraEditors.TextEdit()
        Me.lblUserName = New DevExpress.XtraEditors.LabelControl()
        Me.lnkVerify = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.lblDabasetitle = New DevExpress.XtraEditors.LabelControl()
        Me.ledatabase = New DevExpress.XtraEditors.GridLookUpEdit()
        Me.gvleDatabase = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.lblDB = New DevExpress.XtraEditors.LabelControl()
        Me.hlGetInstance = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.pnlExistInstanceNote = New DevExpress.XtraEditors.PanelControl()
        Me.lblNote = New DevExpress.XtraEditors.LabelControl()
        Me.lblExistInstance = New DevExpress.XtraEditors.LabelControl()
        Me.hlSAValidate = New DevExpress.XtraEditors.HyperLinkEdit()
        Me.lblInstanceName = New DevExpress.XtraEditors.LabelControl()
        Me.lblPwd = New DevExpress.XtraEditors.LabelControl()
        Me.txtpwd = New DevExpress.XtraEditors.TextEdit()
        Me.lblsqlName = New DevExpress.XtraEditors.LabelControl()
        Me.txtInstanceName = New DevExpress.XtraEditors.TextEdit()
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.pnlExistanceInstance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlExistanceInstance.SuspendLayout()
        CType(Me.txtDBUser.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.lnkVerify.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ledatabase.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvleDatabase, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.hlGetInstance.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlExistInstanceNote, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlExistInstanceNote.SuspendLayout()
        CType(Me.hlSAValidate.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtpwd.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtInstanceName.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlExistanceInstance
        '
        Me.pnlExistanceInstance.Controls.Add(Me.txtDBUser)
        Me.pnlExistanceInstance.Controls.Add(Me.lblUserName)
        Me.pnlExistanceInstance.Controls.Add(Me.lnkVerify)
        Me.pnlExistanceInstance.Controls.Add(Me.lblDabasetitle)
        Me.pnlExistanceInstance.Controls.Add(Me.ledatabase)
        Me.pnlExistanceInstance.Controls.Add(Me.lblDB)
        Me.pnlExistanceInstance.Controls.Add(Me.hlGetInstance)
        Me.pnlExistanceInstance.Controls.Add(Me.pnlExistInstanceNote)
        Me.pnlExistanceInstance.Controls.Add(Me.hlSAValidate)
        Me.pnlExistanceInstance.Controls.Add(Me.lblInstanceName)
        Me.pnlExistanceInstance.Controls.Add(Me.lblPwd)
        Me.pnlExistanceInstance.Controls.Add(Me.txtpwd)
        Me.pnlExistanceInstance.Controls.Add(Me.lblsqlName)
        Me.pnlExistanceInstance.Controls.Add(Me.txtInstanceName)
        resources.ApplyResources(Me.pnlExistanceInstance, "pnlExistanceInstance")
        Me.pnlExistanceInstance.Name = "pnlExistanceInstance"
        '
        'txtDBUser
        '
        resources.ApplyResources(Me.txtDBUser, "txtDBUser")
        Me.txtDBUser.Name = "txtDBUser"
        '
        'lblUserName
        '
        resources.ApplyResources(Me.lblUserName, "lblUserName")
        Me.lblUserName.Name = "lblUserName"
        '
        'lnkVerify
        '
        resources.ApplyResources(Me.lnkVerify, "lnkVerify")
        Me.lnkVerify.Name = "lnkVerify"
        Me.lnkVerify.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lnkVerify.Properties.Appearance.Options.UseBackColor = True
        Me.lnkVerify.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'lblDabasetitle
        '
        Me.lblDabasetitle.AllowHtmlString = True
        resources.ApplyResources(Me.lblDabasetitle, "lblDabasetitle")
        Me.lblDabasetitle.Name = "lblDabasetitle"
        '
        'ledatabase
        '
        resources.ApplyResources(Me.ledatabase, "ledatabase")
        Me.ledatabase.Name = "ledatabase"
        Me.ledatabase.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("ledatabase.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.ledatabase.Properties.NullText = resources.GetString("ledatabase.Properties.NullText")
        Me.ledatabase.Properties.PopupFormSize = New System.Drawing.Size(50, 50)
        Me.ledatabase.Properties.PopupView = Me.gvleDatabase
        Me.ledatabase.Properties.ReadOnly = True
        '
        'gvleDatabase
        '
        Me.gvleDatabase.FocusRectStyle = DevExpress.XtraGrid.Views.Grid.DrawFocusRectStyle.RowFocus
        Me.gvleDatabase.Name = "gvleDatabase"
        Me.gvleDatabase.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvleDatabase.OptionsView.ShowGroupPanel = False
        Me.gvleDatabase.OptionsView.ShowHorizontalLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvleDatabase.OptionsView.ShowIndicator = False
        '
        'lblDB
        '
        resources.ApplyResources(Me.lblDB, "lblDB")
        Me.lblDB.Name = "lblDB"
        '
        'hlGetInstance
        '
        resources.ApplyResources(Me.hlGetInstance, "hlGetInstance")
        Me.hlGetInstance.Name = "hlGetInstance"
        Me.hlGetInstance.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.hlGetInstance.Properties.Appearance.Options.UseBackColor = True
        Me.hlGetInstance.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'pnlExistInstanceNote
        '
        Me.pnlExistInstanceNote.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlExistInstanceNote.Appearance.Options.UseBackColor = True
        Me.pnlExistInstanceNote.Controls.Add(Me.lblNote)
        Me.pnlExistInstanceNote.Controls.Add(Me.lblExistInstance)
        resources.ApplyResources(Me.pnlExistInstanceNote, "pnlExistInstanceNote")
        Me.pnlExistInstanceNote.LookAndFeel.UseDefaultLookAndFeel = False
        Me.pnlExistInstanceNote.LookAndFeel.UseWindowsXPTheme = True
        Me.pnlExistInstanceNote.Name = "pnlExistInstanceNote"
        '
        'lblNote
        '
        Me.lblNote.AllowHtmlString = True
        Me.lblNote.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblNote.Appearance.Image = My.Resources.notep_16
        Me.lblNote.Appearance.Options.UseBackColor = True
        Me.lblNote.Appearance.Options.UseImage = True
        Me.lblNote.Appearance.Options.UseTextOptions = True
        Me.lblNote.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        resources.ApplyResources(Me.lblNote, "lblNote")
        Me.lblNote.ImageAlignToText = DevExpress.XtraEditors.ImageAlignToText.LeftTop
        Me.lblNote.Name = "lblNote"
        '
        'lblExistInstance
        '
        Me.lblExistInstance.AllowHtmlString = True
        Me.lblExistInstance.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.lblExistInstance.Appearance.Options.UseBackColor = True
        Me.lblExistInstance.Appearance.Options.UseTextOptions = True
        Me.lblExistInstance.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Top
        resources.ApplyResources(Me.lblExistInstance, "lblExistInstance")
        Me.lblExistInstance.Name = "lblExistInstance"
        '
        'hlSAValidate
        '
        resources.ApplyResources(Me.hlSAValidate, "hlSAValidate")
        Me.hlSAValidate.Name = "hlSAValidate"
        Me.hlSAValidate.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        '
        'lblInstanceName
        '
        resources.ApplyResources(Me.lblInstanceName, "lblInstanceName")
        Me.lblInstanceName.Name = "lblInstanceName"
        '
        'lblPwd
        '
        resources.ApplyResources(Me.lblPwd, "lblPwd")
        Me.lblPwd.Name = "lblPwd"
        '
        'txtpwd
        '
        resources.ApplyResources(Me.txtpwd, "txtpwd")
        Me.txtpwd.Name = "txtpwd"
        Me.txtpwd.Properties.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        '
        'lblsqlName
        '
        resources.ApplyResources(Me.lblsqlName, "lblsqlName")
        Me.lblsqlName.Name = "lblsqlName"
        '
        'txtInstanceName
        '
        resources.ApplyResources(Me.txtInstanceName, "txtInstanceName")
        Me.txtInstanceName.Name = "txtInstanceName"
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'frmDBChange
        '
        Me.AcceptButton = Me.btnOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnCancel
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.pnlExistanceInstance)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDBChange"
        CType(Me.pnlExistanceInstance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlExistanceInstance.ResumeLayout(False)
        Me.pnlExistanceInstance.PerformLayout()
        CType(Me.txtDBUser.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.lnkVerify.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ledatabase.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvleDatabase, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.hlGetInstance.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlExistInstanceNote, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlExistInstanceNote.ResumeLayout(False)
        CType(Me.hlSAValidate.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtpwd.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtInstanceName.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlExistanceInstance As DevExpress.XtraEditors.PanelControl
    Friend WithEvents ledatabase As DevExpress.XtraEditors.GridLookUpEdit
    Friend WithEvents gvleDatabase As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lblDB As DevExpress.XtraEditors.LabelControl
    Friend WithEvents hlGetInstance As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents pnlExistInstanceNote As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblExistInstance As DevExpress.XtraEditors.LabelControl
    Friend WithEvents hlSAValidate As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents lblInstanceName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPwd As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtpwd As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblsqlName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtInstanceName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblNote As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDabasetitle As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lnkVerify As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents txtDBUser As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblUserName As DevExpress.XtraEditors.LabelControl
End Class
