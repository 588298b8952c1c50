<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmEdgeFillup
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEdgeFillup))
        Me.btnok = New DevExpress.XtraEditors.SimpleButton()
        Me.lblleft = New DevExpress.XtraEditors.LabelControl()
        Me.LabelControl3 = New DevExpress.XtraEditors.LabelControl()
        Me.lblColor = New DevExpress.XtraEditors.LabelControl()
        Me.lblbottom = New DevExpress.XtraEditors.LabelControl()
        Me.lbltop = New DevExpress.XtraEditors.LabelControl()
        Me.tbtnColor = New DevExpress.XtraEditors.ColorEdit()
        Me.tbtnRight = New DevExpress.XtraEditors.SpinEdit()
        Me.tbtnBottom = New DevExpress.XtraEditors.SpinEdit()
        Me.tbtnLeft = New DevExpress.XtraEditors.SpinEdit()
        Me.tbtnTop = New DevExpress.XtraEditors.SpinEdit()
        Me.btncancel = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.tbtnColor.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbtnRight.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbtnBottom.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbtnLeft.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tbtnTop.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnok
        '
        resources.ApplyResources(Me.btnok, "btnok")
        Me.btnok.Name = "btnok"
        '
        'lblleft
        '
        resources.ApplyResources(Me.lblleft, "lblleft")
        Me.lblleft.Name = "lblleft"
        '
        'LabelControl3
        '
        resources.ApplyResources(Me.LabelControl3, "LabelControl3")
        Me.LabelControl3.Name = "LabelControl3"
        '
        'lblColor
        '
        resources.ApplyResources(Me.lblColor, "lblColor")
        Me.lblColor.Name = "lblColor"
        '
        'lblbottom
        '
        resources.ApplyResources(Me.lblbottom, "lblbottom")
        Me.lblbottom.Name = "lblbottom"
        '
        'lbltop
        '
        resources.ApplyResources(Me.lbltop, "lbltop")
        Me.lbltop.Name = "lbltop"
        '
        'tbtnColor
        '
        resources.ApplyResources(Me.tbtnColor, "tbtnColor")
        Me.tbtnColor.Name = "tbtnColor"
        Me.tbtnColor.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("tbtnColor.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.tbtnColor.Properties.NullColor = System.Drawing.Color.Empty
        '
        'tbtnRight
        '
        resources.ApplyResources(Me.tbtnRight, "tbtnRight")
        Me.tbtnRight.Name = "tbtnRight"
        Me.tbtnRight.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'tbtnBottom
        '
        resources.ApplyResources(Me.tbtnBottom, "tbtnBottom")
        Me.tbtnBottom.Name = "tbtnBottom"
        Me.tbtnBottom.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'tbtnLeft
        '
        resources.ApplyResources(Me.tbtnLeft, "tbtnLeft")
        Me.tbtnLeft.Name = "tbtnLeft"
        Me.tbtnLeft.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'tbtnTop
        '
        resources.ApplyResources(Me.tbtnTop, "tbtnTop")
        Me.tbtnTop.Name = "tbtnTop"
        Me.tbtnTop.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton()})
        '
        'btncancel
        '
        Me.btncancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btncancel, "btncancel")
        Me.btncancel.Name = "btncancel"
        Me.btncancel.TabStop = False
        '
        'frmEdgeFillup
        '
        Me.AcceptButton = Me.btnok
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.btncancel
        Me.Controls.Add(Me.btncancel)
        Me.Controls.Add(Me.tbtnLeft)
        Me.Controls.Add(Me.tbtnBottom)
        Me.Controls.Add(Me.tbtnRight)
        Me.Controls.Add(Me.btnok)
        Me.Controls.Add(Me.lblleft)
        Me.Controls.Add(Me.LabelControl3)
        Me.Controls.Add(Me.lblColor)
        Me.Controls.Add(Me.lblbottom)
        Me.Controls.Add(Me.lbltop)
        Me.Controls.Add(Me.tbtnColor)
        Me.Controls.Add(Me.tbtnTop)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmEdgeFillup"
        CType(Me.tbtnColor.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbtnRight.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbtnBottom.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbtnLeft.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tbtnTop.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents btnok As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblleft As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblColor As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblbottom As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lbltop As DevExpress.XtraEditors.LabelControl
    Friend WithEvents tbtnColor As DevExpress.XtraEditors.ColorEdit
    Friend WithEvents tbtnRight As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents tbtnBottom As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents tbtnLeft As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents tbtnTop As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents btncancel As DevExpress.XtraEditors.SimpleButton
End Class
