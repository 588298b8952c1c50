' Runs the shared OfficeAddInTests jobs with Word as the host. StartHost creates Word, loads and
' starts the add-in and loads the document ribbon. Files, ActiveFile and Ext hand the base tests
' Word's documents, its active document and the .docx extension.
Imports Microsoft.Office.Tools
Imports Word = Microsoft.Office.Interop.Word

' The add-in's jobs (../Shared/OfficeAddInTests.vb) with Word as their host.
<Collection("db")>
Public Class WordAddInTests
    Inherits OfficeAddInTests

    Public Sub New(fx As SqlServerFixture)
        MyBase.New(fx)
    End Sub

    Protected Overrides Sub StartHost()
        app = New Word.Application
        addin = AddInHost.Load(Of DVSBWord07.ThisAddIn)(app)
        AddInHost.Start(addin)
        ribbon = AddInHost.LoadRibbon(addin, "Microsoft.Word.Document")
    End Sub

    Protected Overrides ReadOnly Property Files As Object
        Get
            Return app.Documents
        End Get
    End Property

    Protected Overrides ReadOnly Property ActiveFile As Object
        Get
            Return app.ActiveDocument
        End Get
    End Property

    Protected Overrides ReadOnly Property Ext As String
        Get
            Return ".docx"
        End Get
    End Property
End Class
