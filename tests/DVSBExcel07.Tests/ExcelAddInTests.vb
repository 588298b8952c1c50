Imports Microsoft.Office.Tools
Imports Excel = Microsoft.Office.Interop.Excel

' The add-in's jobs (../Shared/OfficeAddInTests.vb) with Excel as their host.
<Collection("db")>
Public Class ExcelAddInTests
    Inherits OfficeAddInTests

    Public Sub New(fx As SqlServerFixture)
        MyBase.New(fx)
    End Sub

    ' A workbook's window activated (WindowActivate) enables Save: the handler runs to its end on the host's collection.
    <Fact>
    Public Sub WindowActivationEnablesSave()
        Dim m As Type = GetType(DVSBExcel07.ThisAddIn).Assembly.GetType("DVSBExcel07.ModMain")
        m.GetProperty("IsbtnSave_enabled").SetValue(Nothing, False)
        Dim p As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".xlsx")
        File.WriteAllText(p, "book")
        app.Workbooks.Open(p)
        Assert.True(CBool(m.GetProperty("IsbtnSave_enabled").GetValue(Nothing)))
        app.ActiveWorkbook.Close()
    End Sub

    ' A new workbook (no path yet) opened leaves the host's events on: a workbook opened after it still sets the ribbon.
    <Fact>
    Public Sub NewWorkbookLeavesTheEventsOn()
        Dim m As Type = GetType(DVSBExcel07.ThisAddIn).Assembly.GetType("DVSBExcel07.ModMain")
        app.Workbooks.Add()
        m.GetProperty("IsbtnSave_enabled").SetValue(Nothing, False)
        Dim p As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString("N") & ".xlsx")
        File.WriteAllText(p, "book")
        app.Workbooks.Open(p)
        Assert.True(CBool(m.GetProperty("IsbtnSave_enabled").GetValue(Nothing)))
    End Sub

    ' Undo check out of one workbook, then another checked-out workbook closed in Excel: the close checks its copy in.
    <Fact>
    Public Sub CloseAfterAnUndoCheckOutChecksTheCopyIn()
        Dim undone As String = SaveFile("notice.xlsx", "notice v1")
        ActiveFile.Close()
        Dim id As String = SaveFile("report.xlsx", "report v1")
        ActiveFile.Close()
        CheckOut(undone, "notice.xlsx")
        ribbon.Click("btnUndochkout")
        CheckOut(id, "report.xlsx")
        File.WriteAllText(CStr(ActiveFile.FullName), "report v2")
        ActiveFile.Close()
        Assert.Equal("report v2", Content(id))
        Assert.False(CBool(SqlServerFixture.Scalar("SELECT CHECKOUTFLG FROM CONTAINER WHERE FILEID=@p0", id)))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER; DELETE FROM FILEVERSION")
    End Sub

    Protected Overrides Sub StartHost()
        app = New Excel.Application
        addin = AddInHost.Load(Of DVSBExcel07.ThisAddIn)(app)
        AddInHost.Start(addin)
        ribbon = AddInHost.LoadRibbon(addin, "Microsoft.Excel.Workbook")
    End Sub

    Protected Overrides ReadOnly Property Files As Object
        Get
            Return app.Workbooks
        End Get
    End Property

    Protected Overrides ReadOnly Property ActiveFile As Object
        Get
            Return app.ActiveWorkbook
        End Get
    End Property

    Protected Overrides ReadOnly Property Ext As String
        Get
            Return ".xlsx"
        End Get
    End Property
End Class
