<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPropertySelect
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer 
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer 
    'It can be modified using the Windows Form Designer.   
    'Do not modify it using the code editor. 
    Friend WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents trvProperty As DevExpress.XtraTreeList.TreeList
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPropertySelect))
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.trvProperty = New DevExpress.XtraTreeList.TreeList()
        Me.grpProp = New DevExpress.XtraEditors.GroupControl()
        CType(Me.trvProperty, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grpProp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpProp.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'trvProperty
        '
        resources.ApplyResources(Me.trvProperty, "trvProperty")
        Me.trvProperty.Name = "trvProperty"
        Me.trvProperty.OptionsBehavior.Editable = False
        Me.trvProperty.OptionsMenu.EnableColumnMenu = False
        Me.trvProperty.OptionsMenu.EnableFooterMenu = False
        Me.trvProperty.OptionsSelection.MultiSelect = True
        Me.trvProperty.OptionsView.CheckBoxStyle = DevExpress.XtraTreeList.DefaultNodeCheckBoxStyle.Check
        Me.trvProperty.OptionsView.ShowColumns = False
        Me.trvProperty.OptionsView.ShowHorzLines = False
        Me.trvProperty.OptionsView.ShowIndicator = False
        Me.trvProperty.OptionsView.ShowRoot = False
        Me.trvProperty.OptionsView.ShowVertLines = False
        '
        'grpProp
        '
        Me.grpProp.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.HotFlat
        Me.grpProp.Controls.Add(Me.trvProperty)
        resources.ApplyResources(Me.grpProp, "grpProp")
        Me.grpProp.Name = "grpProp"
        '
        'frmPropertySelect
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ControlBox = False
        Me.Controls.Add(Me.grpProp)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmPropertySelect"
        CType(Me.trvProperty, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grpProp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpProp.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpProp As DevExpress.XtraEditors.GroupControl
#End Region
End Class
