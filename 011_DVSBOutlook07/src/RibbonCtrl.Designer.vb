Imports Microsoft.Office.Tools.Ribbon

Partial Class RibbonCtrl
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
        Me.DVSBGroup.Position = Me.Factory.RibbonPosition.BeforeOfficeId("GroupMessageOptions")
    End Sub

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RibbonCtrl))
        Me.TabSBOutlook = Me.Factory.CreateRibbonTab
        Me.DVSBGroup = Me.Factory.CreateRibbonGroup
        Me.btnAttachfile = Me.Factory.CreateRibbonButton
        Me.TabSBOutlook.SuspendLayout()
        Me.DVSBGroup.SuspendLayout()
        '
        'TabSBOutlook
        '
        Me.TabSBOutlook.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Office
        Me.TabSBOutlook.ControlId.OfficeId = "TabNewMailMessage"
        Me.TabSBOutlook.Groups.Add(Me.DVSBGroup)
        resources.ApplyResources(Me.TabSBOutlook, "TabSBOutlook")
        Me.TabSBOutlook.Name = "TabSBOutlook"
        '
        'DVSBGroup
        '
        Me.DVSBGroup.Items.Add(Me.btnAttachfile)
        resources.ApplyResources(Me.DVSBGroup, "DVSBGroup")
        Me.DVSBGroup.Name = "DVSBGroup"
        '
        'btnAttachfile
        '
        Me.btnAttachfile.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        resources.ApplyResources(Me.btnAttachfile, "btnAttachfile")
        Me.btnAttachfile.Name = "btnAttachfile"
        Me.btnAttachfile.ShowImage = True
        '
        'RibbonCtrl
        '
        Me.Name = "RibbonCtrl"
        Me.RibbonType = "Microsoft.Outlook.Mail.Compose"
        Me.Tabs.Add(Me.TabSBOutlook)
        Me.TabSBOutlook.ResumeLayout(False)
        Me.TabSBOutlook.PerformLayout()
        Me.DVSBGroup.ResumeLayout(False)
        Me.DVSBGroup.PerformLayout()

    End Sub

    Friend WithEvents TabSBOutlook As RibbonTab
    Friend WithEvents DVSBGroup As RibbonGroup
    Friend WithEvents btnAttachfile As RibbonButton
End Class

<System.Diagnostics.DebuggerNonUserCode()> _
<System.CodeDom.Compiler.GeneratedCode("Microsoft.VisualStudio.Tools.Office.ProgrammingModel.dll", "17.0.0.0")> _
Friend NotInheritable Class ThisRibbonCollection
    Inherits RibbonCollectionBase

    <System.Diagnostics.DebuggerNonUserCode()> _
    Friend ReadOnly Property RibbonCtrl_Read() As RibbonCtrl_Read
        Get
            Return Me.GetRibbon(Of RibbonCtrl_Read)()
        End Get
    End Property

    <System.Diagnostics.DebuggerNonUserCode()> _
    Friend ReadOnly Property RibbonCtrl() As RibbonCtrl
        Get
            Return Me.GetRibbon(Of RibbonCtrl)()
        End Get
    End Property

    Friend Sub New(ByVal factory As RibbonFactory)
        MyBase.New(factory)
    End Sub

    Default Friend ReadOnly Property Item(ByVal inspector As Microsoft.Office.Interop.Outlook.Inspector) As ThisRibbonCollection
        Get
            Return Me.GetRibbonContextCollection(Of ThisRibbonCollection)(inspector)
        End Get
    End Property

    Default Friend ReadOnly Property Item(ByVal explorer As Microsoft.Office.Interop.Outlook.Explorer) As ThisRibbonCollection
        Get
            Return Me.GetRibbonContextCollection(Of ThisRibbonCollection)(explorer)
        End Get
    End Property
End Class
