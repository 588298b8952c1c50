<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctlDocumentNotes
    Inherits DevExpress.XtraEditors.XtraUserControl

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctlDocumentNotes))
        Me.grpNotes = New DevExpress.XtraEditors.GroupControl()
        Me.txtNotes = New DevExpress.XtraEditors.MemoEdit()
        Me.pnlDocumentsNotes = New DevExpress.XtraEditors.PanelControl()
        Me.cmdNoteShow = New DevExpress.XtraEditors.SimpleButton()
        Me.btnclose = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.grpNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpNotes.SuspendLayout()
        CType(Me.txtNotes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlDocumentsNotes, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlDocumentsNotes.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpNotes
        '
        Me.grpNotes.AllowHtmlText = True
        Me.grpNotes.Appearance.Options.UseTextOptions = True
        Me.grpNotes.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.grpNotes.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.grpNotes.Controls.Add(Me.txtNotes)
        Me.grpNotes.Controls.Add(Me.pnlDocumentsNotes)
        resources.ApplyResources(Me.grpNotes, "grpNotes")
        Me.grpNotes.Name = "grpNotes"
        '
        'txtNotes
        '
        Me.txtNotes.Cursor = System.Windows.Forms.Cursors.Arrow
        resources.ApplyResources(Me.txtNotes, "txtNotes")
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.Properties.Appearance.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.txtNotes.Properties.Appearance.ForeColor = System.Drawing.Color.Black
        Me.txtNotes.Properties.Appearance.Options.UseBackColor = True
        Me.txtNotes.Properties.Appearance.Options.UseForeColor = True
        Me.txtNotes.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.txtNotes.Properties.ReadOnly = True
        Me.txtNotes.Properties.ScrollBars = System.Windows.Forms.ScrollBars.None
        '
        'pnlDocumentsNotes
        '
        resources.ApplyResources(Me.pnlDocumentsNotes, "pnlDocumentsNotes")
        Me.pnlDocumentsNotes.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pnlDocumentsNotes.Appearance.Options.UseBackColor = True
        Me.pnlDocumentsNotes.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlDocumentsNotes.Controls.Add(Me.cmdNoteShow)
        Me.pnlDocumentsNotes.Controls.Add(Me.btnclose)
        Me.pnlDocumentsNotes.Name = "pnlDocumentsNotes"
        '
        'cmdNoteShow
        '
        Me.cmdNoteShow.AllowFocus = False
        Me.cmdNoteShow.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.cmdNoteShow.Appearance.Font = CType(resources.GetObject("cmdNoteShow.Appearance.Font"), System.Drawing.Font)
        Me.cmdNoteShow.Appearance.ForeColor = System.Drawing.Color.Black
        Me.cmdNoteShow.Appearance.Options.UseBackColor = True
        Me.cmdNoteShow.Appearance.Options.UseFont = True
        Me.cmdNoteShow.Appearance.Options.UseForeColor = True
        Me.cmdNoteShow.Appearance.Options.UseTextOptions = True
        Me.cmdNoteShow.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.cmdNoteShow.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.cmdNoteShow.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.cmdNoteShow.ImageOptions.Image = CType(resources.GetObject("cmdNoteShow.ImageOptions.Image"), System.Drawing.Image)
        Me.cmdNoteShow.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        resources.ApplyResources(Me.cmdNoteShow, "cmdNoteShow")
        Me.cmdNoteShow.Name = "cmdNoteShow"
        '
        'btnclose
        '
        Me.btnclose.AllowFocus = False
        Me.btnclose.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.btnclose.Appearance.Font = CType(resources.GetObject("btnclose.Appearance.Font"), System.Drawing.Font)
        Me.btnclose.Appearance.ForeColor = System.Drawing.Color.Black
        Me.btnclose.Appearance.Options.UseBackColor = True
        Me.btnclose.Appearance.Options.UseFont = True
        Me.btnclose.Appearance.Options.UseForeColor = True
        Me.btnclose.Appearance.Options.UseTextOptions = True
        Me.btnclose.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.btnclose.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center
        Me.btnclose.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.UltraFlat
        Me.btnclose.ImageOptions.Image = CType(resources.GetObject("btnclose.ImageOptions.Image"), System.Drawing.Image)
        Me.btnclose.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        resources.ApplyResources(Me.btnclose, "btnclose")
        Me.btnclose.Name = "btnclose"
        '
        'ctlDocumentNotes
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.grpNotes)
        Me.Name = "ctlDocumentNotes"
        CType(Me.grpNotes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpNotes.ResumeLayout(False)
        CType(Me.txtNotes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlDocumentsNotes, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlDocumentsNotes.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpNotes As DevExpress.XtraEditors.GroupControl
    Friend WithEvents pnlDocumentsNotes As DevExpress.XtraEditors.PanelControl
    Friend WithEvents cmdNoteShow As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnclose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtNotes As DevExpress.XtraEditors.MemoEdit

End Class
