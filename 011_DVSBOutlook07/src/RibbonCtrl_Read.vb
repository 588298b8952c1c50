' Builds a ribbon for the Outlook mail read window that extends the built-in read-message tab with
' one group holding two large buttons, whose labels and images come from resources. The
' parameterless constructor creates the controls through the ribbon factory and only afterwards
' positions the group after the built-in message-options group, since the group does not exist
' before InitializeComponent.
Imports Microsoft.Office.Tools.Ribbon

Public Class RibbonCtrl_Read
    Inherits RibbonBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New(Globals.Factory.GetRibbonFactory())

        'This call is required by the designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Me.DVSBGroup.Position = Me.Factory.RibbonPosition.AfterOfficeId("GroupMessageOptions")
    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base ribbon is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Component Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RibbonCtrl_Read))
        Me.TabdvOutLKP = Me.Factory.CreateRibbonTab
        Me.DVSBGroup = Me.Factory.CreateRibbonGroup
        Me.BtnSaveMail = Me.Factory.CreateRibbonButton
        Me.BtnSaveAttachment = Me.Factory.CreateRibbonButton
        Me.TabdvOutLKP.SuspendLayout()
        Me.DVSBGroup.SuspendLayout()
        '
        'TabdvOutLKP
        '
        Me.TabdvOutLKP.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office
        Me.TabdvOutLKP.ControlId.OfficeId = "TabReadMessage"
        Me.TabdvOutLKP.Groups.Add(Me.DVSBGroup)
        resources.ApplyResources(Me.TabdvOutLKP, "TabdvOutLKP")
        Me.TabdvOutLKP.Name = "TabdvOutLKP"
        '
        'DVSBGroup
        '
        Me.DVSBGroup.Items.Add(Me.BtnSaveMail)
        Me.DVSBGroup.Items.Add(Me.BtnSaveAttachment)
        resources.ApplyResources(Me.DVSBGroup, "DVSBGroup")
        Me.DVSBGroup.Name = "DVSBGroup"
        '
        'BtnSaveMail
        '
        Me.BtnSaveMail.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        resources.ApplyResources(Me.BtnSaveMail, "BtnSaveMail")
        Me.BtnSaveMail.Name = "BtnSaveMail"
        Me.BtnSaveMail.ShowImage = True
        '
        'BtnSaveAttachment
        '
        Me.BtnSaveAttachment.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        resources.ApplyResources(Me.BtnSaveAttachment, "BtnSaveAttachment")
        Me.BtnSaveAttachment.Name = "BtnSaveAttachment"
        Me.BtnSaveAttachment.ShowImage = True
        '
        'RibbonCtrl_Read
        '
        Me.Name = "RibbonCtrl_Read"
        Me.RibbonType = "Microsoft.Outlook.Mail.Read"
        Me.Tabs.Add(Me.TabdvOutLKP)
        Me.TabdvOutLKP.ResumeLayout(False)
        Me.TabdvOutLKP.PerformLayout()
        Me.DVSBGroup.ResumeLayout(False)
        Me.DVSBGroup.PerformLayout()

    End Sub

    Friend WithEvents TabdvOutLKP As RibbonTab
    Friend WithEvents DVSBGroup As RibbonGroup
    Friend WithEvents BtnSaveMail As RibbonButton
    Friend WithEvents BtnSaveAttachment As RibbonButton
End Class
