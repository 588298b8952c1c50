' Runs the shared OfficeAddInTests jobs with PowerPoint as the host. StartHost creates PowerPoint,
' loads and starts the add-in and loads the presentation ribbon the tests click. Files, ActiveFile
' and Ext give the base tests the host's presentations, its active presentation and the .pptx
' extension.
Imports Microsoft.Office.Tools
Imports PowerPoint = Microsoft.Office.Interop.PowerPoint

' The add-in's jobs (../Shared/OfficeAddInTests.vb) with PowerPoint as their host.
<Collection("db")>
Public Class PowerpointAddInTests
    Inherits OfficeAddInTests

    Public Sub New(fx As SqlServerFixture)
        MyBase.New(fx)
    End Sub

    Protected Overrides Sub StartHost()
        app = New PowerPoint.Application
        addin = AddInHost.Load(Of DVSBPowerpoint07.ThisAddIn)(app)
        AddInHost.Start(addin)
        ribbon = AddInHost.LoadRibbon(addin, "Microsoft.PowerPoint.Presentation")
    End Sub

    Protected Overrides ReadOnly Property Files As Object
        Get
            Return app.Presentations
        End Get
    End Property

    Protected Overrides ReadOnly Property ActiveFile As Object
        Get
            Return app.ActivePresentation
        End Get
    End Property

    Protected Overrides ReadOnly Property Ext As String
        Get
            Return ".pptx"
        End Get
    End Property
End Class
