<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmOption
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOption))
        Me.grpOption = New DevExpress.XtraEditors.GroupControl()
        Me.chkSavetoDV = New DevExpress.XtraEditors.CheckEdit()
        Me.btnCancel = New DevExpress.XtraEditors.SimpleButton()
        Me.btnOk = New DevExpress.XtraEditors.SimpleButton()
        Me.lblAttachmentsType = New DevExpress.XtraEditors.LabelControl()
        Me.txtAttachmentsTypes = New DevExpress.XtraEditors.TextEdit()
        Me.ckbAttachmentTypes = New DevExpress.XtraEditors.CheckEdit()
        Me.ckbOptions = New DevExpress.XtraEditors.CheckEdit()
        Me.btnIgnoreList = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.grpOption, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOption.SuspendLayout()
        CType(Me.chkSavetoDV.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtAttachmentsTypes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckbAttachmentTypes.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ckbOptions.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpOption
        '
        Me.grpOption.Controls.Add(Me.btnIgnoreList)
        Me.grpOption.Controls.Add(Me.chkSavetoDV)
        Me.grpOption.Controls.Add(Me.btnCancel)
        Me.grpOption.Controls.Add(Me.btnOk)
        Me.grpOption.Controls.Add(Me.lblAttachmentsType)
        Me.grpOption.Controls.Add(Me.txtAttachmentsTypes)
        Me.grpOption.Controls.Add(Me.ckbAttachmentTypes)
        Me.grpOption.Controls.Add(Me.ckbOptions)
        resources.ApplyResources(Me.grpOption, "grpOption")
        Me.grpOption.Name = "grpOption"
        Me.grpOption.ShowCaption = False
        '
        'chkSavetoDV
        '
        resources.ApplyResources(Me.chkSavetoDV, "chkSavetoDV")
        Me.chkSavetoDV.Name = "chkSavetoDV"
        Me.chkSavetoDV.Properties.Caption = resources.GetString("chkSavetoDV.Properties.Caption")
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        '
        'btnOk
        '
        resources.ApplyResources(Me.btnOk, "btnOk")
        Me.btnOk.Name = "btnOk"
        '
        'lblAttachmentsType
        '
        Me.lblAttachmentsType.AllowHtmlString = True
        resources.ApplyResources(Me.lblAttachmentsType, "lblAttachmentsType")
        Me.lblAttachmentsType.Name = "lblAttachmentsType"
        '
        'txtAttachmentsTypes
        '
        resources.ApplyResources(Me.txtAttachmentsTypes, "txtAttachmentsTypes")
        Me.txtAttachmentsTypes.Name = "txtAttachmentsTypes"
        Me.txtAttachmentsTypes.Properties.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.txtAttachmentsTypes.Properties.Appearance.Options.UseBackColor = True
        '
        'ckbAttachmentTypes
        '
        resources.ApplyResources(Me.ckbAttachmentTypes, "ckbAttachmentTypes")
        Me.ckbAttachmentTypes.Name = "ckbAttachmentTypes"
        Me.ckbAttachmentTypes.Properties.Caption = resources.GetString("ckbAttachmentTypes.Properties.Caption")
        '
        'ckbOptions
        '
        resources.ApplyResources(Me.ckbOptions, "ckbOptions")
        Me.ckbOptions.Name = "ckbOptions"
        Me.ckbOptions.Properties.Caption = resources.GetString("ckbOptions.Properties.Caption")
        '
        'btnIgnoreList
        '
        resources.ApplyResources(Me.btnIgnoreList, "btnIgnoreList")
        Me.btnIgnoreList.Name = "btnIgnoreList"
        '
        'frmOption
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.grpOption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOption"
        CType(Me.grpOption, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpOption.ResumeLayout(False)
        Me.grpOption.PerformLayout()
        CType(Me.chkSavetoDV.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtAttachmentsTypes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckbAttachmentTypes.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ckbOptions.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpOption As DevExpress.XtraEditors.GroupControl
    Friend WithEvents ckbOptions As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblAttachmentsType As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtAttachmentsTypes As DevExpress.XtraEditors.TextEdit
    Friend WithEvents ckbAttachmentTypes As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkSavetoDV As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btnIgnoreList As DevExpress.XtraEditors.SimpleButton
End Class
