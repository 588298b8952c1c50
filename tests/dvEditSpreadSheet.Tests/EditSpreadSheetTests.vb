' These tests check the spreadsheet editor control, starting from a two-line CSV that the fixture
' seeds as FL00000002. Host loads it into a shown editor and records every DocumentSave with its
' stream read into a string. Each test then checks the save type, file id and content after ribbon
' clicks or after the autosave timer fires. Content is compared as CSV text, so a cell edit shows
' up as a changed line.
Imports System.Data.SqlClient
Imports DevExpress.XtraSpreadsheet
Imports dvEditRTF.dvEditRTF

Partial Public Class SqlServerFixture
    Private Sub Seed(ByVal c As SqlConnection)
        ' GetBytes writes no byte-order mark, so the stored bytes start directly with "Item".
        Exec(c, "INSERT INTO CONTAINER (FILEID, FILENAME, DOCUMENT) VALUES (@p0, @p1, @p2)", "FL00000002", "stock.csv",
             System.Text.Encoding.UTF8.GetBytes("Item,Qty" & vbCrLf & "Pens,4"))
    End Sub
End Class

<Collection("db")>
Public Class EditSpreadSheetTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' The editor on a form, connected as its host connects it, with the stored workbook loaded; every DocumentSave
    ' is kept with a copy of its stream.
    Private Shared Function Host(ByVal saves As List(Of Tuple(Of DocumentSaveArg, String))) As Global.dvEditSpreadSheet.dvEditSpreadSheet
        Dim f As New Form
        Dim ctl As New Global.dvEditSpreadSheet.dvEditSpreadSheet With {.Dock = DockStyle.Fill}
        f.Controls.Add(ctl)
        ctl.ConnectionString = SqlServerFixture.ConnectionString
        AddHandler ctl.DocumentSave, Sub(e) saves.Add(Tuple.Create(e, If(e.fStream Is Nothing, Nothing, New StreamReader(e.fStream).ReadToEnd())))
        f.Show()
        ' The workbook is loaded after Show, so every test starts with the stored CSV already
        ' open.
        ctl.LoadDocument("FL00000002", "stock.csv")
        Return ctl
    End Function

    Private Shared Sub Click(ByVal ctl As Control, ByVal item As String)
        Boxes.Find(Of DevExpress.XtraBars.Ribbon.RibbonControl)(ctl, "RibbonControl1").Items(item).PerformClick()
    End Sub

    <Fact>
    Public Sub StoredWorkbookIsEditedAndSavedToTheHost()
        Dim saves As New List(Of Tuple(Of DocumentSaveArg, String))
        Dim ctl = Host(saves)
        Dim sheet = Boxes.Find(Of SpreadsheetControl)(ctl, "xlsViewer")
        ' "Pens" is in the first column of the second line, reached as (0, 1); (1, 1) is its
        ' quantity, which changes from 4 to 5.
        Assert.Equal("Pens", sheet(0, 1).Value)
        sheet(1, 1).Value = "5"
        Click(ctl, "SpreadsheetCommandBarButtonItem3")
        Dim s = Assert.Single(saves)
        Assert.Equal(SaveType.Save, s.Item1.SaveType)
        Assert.Equal("FL00000002", s.Item1.FileID)
        Assert.False(s.Item1.IsNewDocument)
        ' The save is written back as CSV, with the edited cell in place and the line break kept.
        Assert.Equal("Item,Qty" & vbCrLf & "Pens,5", s.Item2)
        ctl.FindForm().Close()
    End Sub

    <Fact>
    Public Sub CheckInAndUndoCheckOutReachTheHost()
        Dim saves As New List(Of Tuple(Of DocumentSaveArg, String))
        Dim ctl = Host(saves)
        Click(ctl, "FileCheckInItem1")
        Click(ctl, "FileUndoCheckout")
        ' The events arrive in click order: check-in first, then undo.
        Assert.Equal(New SaveType() {SaveType.CheckIn, SaveType.UndoCheckOut}, saves.Select(Function(s) s.Item1.SaveType).ToArray())
        ' Nothing was edited, so the check-in carries the stored text unchanged; the undo carries
        ' no stream.
        Assert.Equal("Item,Qty" & vbCrLf & "Pens,4", saves(0).Item2)
        Assert.Null(saves(1).Item2)
        ctl.FindForm().Close()
    End Sub

    ' A loaded workbook is saved by itself once the autosave interval has passed.
    <Fact>
    Public Sub LoadedWorkbookIsAutoSaved()
        Dim saves As New List(Of Tuple(Of DocumentSaveArg, String))
        Dim ctl = Host(saves)
        ' The interval is set before autosave is switched on.
        ctl.AutoSaveInterval = TimeSpan.FromMilliseconds(100)
        ctl.EnableAutoSave = True
        Dim until As Date = Now.AddSeconds(5)
        ' Messages are pumped for up to 5 seconds so that the timer can fire on the UI thread;
        ' Sleep keeps the loop from spinning.
        Do While saves.Count = 0 AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        Loop
        ' Autosave is switched off before the asserts so that no further save is added to the
        ' list.
        ctl.EnableAutoSave = False
        ' If no save arrived, saves(0) throws and the test fails.
        Assert.Equal(SaveType.AutoSave, saves(0).Item1.SaveType)
        Assert.Equal("Item,Qty" & vbCrLf & "Pens,4", saves(0).Item2)
        ctl.FindForm().Close()
    End Sub
End Class
