<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNotes
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            Me.tRaiseIdle.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents pnlNotes As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlBottom As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlAddText As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pnlButton As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txtNotes As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents txtAddNotes As DevExpress.XtraEditors.MemoEdit
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmNotes))
        Dim OptionsSpelling1 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Dim OptionsSpelling2 As DevExpress.XtraSpellChecker.OptionsSpelling = New DevExpress.XtraSpellChecker.OptionsSpelling()
        Me.pnlNotes = New DevExpress.XtraEditors.PanelControl()
        Me.txtNotes = New DevExpress.XtraEditors.MemoEdit()
        Me.pnlBottom = New DevExpress.XtraEditors.PanelControl()
        Me.pnlAddText = New DevExpress.XtraEditors.PanelControl()
        Me.txtAddNotes = New DevExpress.XtraEditors.MemoEdit()
        Me.pnlButton = New DevExpress.XtraEditors.PanelControl()
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.btnClose = New DevExpress.XtraEditors.SimpleButton()
        Me.SpellChecker1 = New DevExpress.XtraSpellChecker.SpellChecker(Me.components)
        CType(Me.pnlNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlNotes.SuspendLayout()
        CType(Me.txtNotes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBottom.SuspendLayout()
        CType(Me.pnlAddText, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlAddText.SuspendLayout()
        CType(Me.txtAddNotes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlButton, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlButton.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlNotes
        '
        Me.pnlNotes.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlNotes.Appearance.Options.UseBackColor = True
        Me.pnlNotes.Controls.Add(Me.txtNotes)
        resources.ApplyResources(Me.pnlNotes, "pnlNotes")
        Me.pnlNotes.Name = "pnlNotes"
        '
        'txtNotes
        '
        resources.ApplyResources(Me.txtNotes, "txtNotes")
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.txtNotes.Properties.Appearance.Options.UseBackColor = True
        Me.txtNotes.Properties.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtNotes, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtNotes, OptionsSpelling1)
        '
        'pnlBottom
        '
        Me.pnlBottom.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlBottom.Appearance.Options.UseBackColor = True
        Me.pnlBottom.Controls.Add(Me.pnlAddText)
        Me.pnlBottom.Controls.Add(Me.pnlButton)
        resources.ApplyResources(Me.pnlBottom, "pnlBottom")
        Me.pnlBottom.Name = "pnlBottom"
        '
        'pnlAddText
        '
        Me.pnlAddText.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.pnlAddText.Appearance.Options.UseBackColor = True
        Me.pnlAddText.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlAddText.Controls.Add(Me.txtAddNotes)
        resources.ApplyResources(Me.pnlAddText, "pnlAddText")
        Me.pnlAddText.Name = "pnlAddText"
        '
        'txtAddNotes
        '
        resources.ApplyResources(Me.txtAddNotes, "txtAddNotes")
        Me.txtAddNotes.Name = "txtAddNotes"
        Me.txtAddNotes.Properties.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.SpellChecker1.SetShowSpellCheckMenu(Me.txtAddNotes, True)
        Me.SpellChecker1.SetSpellCheckerOptions(Me.txtAddNotes, OptionsSpelling2)
        '
        'pnlButton
        '
        Me.pnlButton.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pnlButton.Appearance.Options.UseBackColor = True
        Me.pnlButton.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlButton.Controls.Add(Me.btnOk)
        Me.pnlButton.Controls.Add(Me.btnClose)
        resources.ApplyResources(Me.pnlButton, "pnlButton")
        Me.pnlButton.Name = "pnlButton"
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        '
        'SpellChecker1
        '
        Me.SpellChecker1.Culture = New System.Globalization.CultureInfo("en-US")
        Me.SpellChecker1.ParentContainer = Me
        Me.SpellChecker1.SpellCheckMode = DevExpress.XtraSpellChecker.SpellCheckMode.AsYouType
        Me.SpellChecker1.CheckAsYouTypeOptions.CheckControlsInParentContainer = True
        '
        'frmNotes
        '
        Me.AcceptButton = Me.btnOk
        Me.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.Appearance.ForeColor = System.Drawing.Color.Black
        Me.Appearance.Options.UseBackColor = True
        Me.Appearance.Options.UseForeColor = True
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btnClose
        Me.Controls.Add(Me.pnlNotes)
        Me.Controls.Add(Me.pnlBottom)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNotes"
        Me.ShowInTaskbar = False
        CType(Me.pnlNotes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlNotes.ResumeLayout(False)
        CType(Me.txtNotes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlBottom, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBottom.ResumeLayout(False)
        CType(Me.pnlAddText, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlAddText.ResumeLayout(False)
        CType(Me.txtAddNotes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlButton, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlButton.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SpellChecker1 As DevExpress.XtraSpellChecker.SpellChecker
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
End Class
