' These tests check the rich-text editor control. A partial SqlServerFixture seeds one RTF
' document into CONTAINER. Each test hosts the editor, loads or creates a document, and then
' clicks ribbon items or runs a command. The DocumentSave events the control raises are then
' checked for save type, file id, the new-document flag and content. Host turns each event's
' stream into a string inside the handler, so the content can be asserted after the event has
' returned.
Imports System.Data.SqlClient
Imports DevExpress.XtraBars
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.XtraRichEdit.Services
Imports dvEditRTF
Imports dvEditRTF.dvEditRTF

Partial Public Class SqlServerFixture
    ''' <summary>
    ''' FL00000001 is an ASCII RTF document whose only text is "Board minutes".
    ''' </summary>
    Private Sub Seed(ByVal c As SqlConnection)
        Exec(c, "INSERT INTO CONTAINER (FILEID, FILENAME, DOCUMENT) VALUES (@p0, @p1, @p2)", "FL00000001", "minutes.rtf",
             System.Text.Encoding.ASCII.GetBytes("{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0 Board minutes\par}"))
    End Sub
End Class

<Collection("db")>
Public Class EditRTFTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' The editor on a form, connected as its host connects it; every DocumentSave is kept with a copy of its stream.
    Private Shared Function Host(ByVal saves As List(Of Tuple(Of DocumentSaveArg, String))) As Global.dvEditRTF.dvEditRTF
        Dim f As New Form
        Dim ctl As New Global.dvEditRTF.dvEditRTF With {.Dock = DockStyle.Fill}
        f.Controls.Add(ctl)
        ' The connection is set after the control joins its form but before Show, so it is in
        ' place when the form loads.
        ctl.ConnectionString = SqlServerFixture.ConnectionString
        ' A Nothing stream is kept as Nothing, which lets a save without content be told apart
        ' from an empty one.
        AddHandler ctl.DocumentSave, Sub(e) saves.Add(Tuple.Create(e, If(e.fStream Is Nothing, Nothing, New StreamReader(e.fStream).ReadToEnd())))
        f.Show()
        Return ctl
    End Function

    Private Shared Sub Click(ByVal ctl As Control, ByVal item As String)
        ' The ribbon item is looked up by its name, so a renamed item makes Items(item) fail.
        Boxes.Find(Of DevExpress.XtraBars.Ribbon.RibbonControl)(ctl, "RibbonControl1").Items(item).PerformClick()
    End Sub

    <Fact>
    Public Sub StoredDocumentIsEditedAndCheckedInToTheHost()
        Dim saves As New List(Of Tuple(Of DocumentSaveArg, String))
        Dim ctl = Host(saves)
        ctl.LoadDocument("FL00000001", "minutes.rtf")
        Dim viewer = Boxes.Find(Of RichEditControl)(ctl, "rtfViewer")
        ' Trim removes surrounding whitespace, such as a trailing paragraph break, before the
        ' comparison.
        Assert.Equal("Board minutes", viewer.Text.Trim())
        viewer.AppendText(" approved")
        Click(ctl, "FileCheckInItem1")
        ' Assert.Single means the check-in raised exactly one DocumentSave and no extra Save.
        Dim s = Assert.Single(saves)
        Assert.Equal(SaveType.CheckIn, s.Item1.SaveType)
        Assert.Equal("FL00000001", s.Item1.FileID)
        Assert.False(s.Item1.IsNewDocument)
        ' The content is sent as RTF and holds both the stored and the appended text.
        Assert.StartsWith("{\rtf", s.Item2)
        Assert.Contains("Board minutes", s.Item2)
        Assert.Contains("approved", s.Item2)
        ctl.FindForm().Close()
    End Sub

    ' The Save command (the ribbon's and the keyboard's) goes to the host; a new document has no check-in.
    <Fact>
    Public Sub SaveCommandOfANewDocumentReachesTheHost()
        Dim saves As New List(Of Tuple(Of DocumentSaveArg, String))
        Dim ctl = Host(saves)
        ctl.CreateNewDocument("memo.docx")
        Dim viewer = Boxes.Find(Of RichEditControl)(ctl, "rtfViewer")
        viewer.Text = "Draft"
        ' The FileSave command is run from the control's command factory, the same command a
        ' keyboard shortcut runs, rather than a ribbon item.
        viewer.GetService(Of IRichEditCommandFactoryService)().CreateCommand(RichEditCommandId.FileSave).Execute()
        Dim s = Assert.Single(saves)
        Assert.Equal(SaveType.Save, s.Item1.SaveType)
        Assert.True(s.Item1.IsNewDocument)
        ' The check-in item is hidden for a new document.
        Assert.Equal(BarItemVisibility.Never, Boxes.Find(Of DevExpress.XtraBars.Ribbon.RibbonControl)(ctl, "RibbonControl1").Items("FileCheckInItem1").Visibility)
        ctl.FindForm().Close()
    End Sub

    <Fact>
    Public Sub UndoCheckOutSendsNoContent()
        Dim saves As New List(Of Tuple(Of DocumentSaveArg, String))
        Dim ctl = Host(saves)
        ctl.LoadDocument("FL00000001", "minutes.rtf")
        Click(ctl, "FileundoCheckOut")
        Dim s = Assert.Single(saves)
        Assert.Equal(SaveType.UndoCheckOut, s.Item1.SaveType)
        ' Undoing a check-out raises its event with no stream.
        Assert.Null(s.Item2)
        ctl.FindForm().Close()
    End Sub

    ' A document of a kind the editor does not read, opened after another: the editor is emptied and autosave stays
    ' off, so the earlier document's text is not saved under the new file's id.
    <Fact>
    Public Sub ADocumentOfAnotherKindKeepsNoEarlierTextToAutosave()
        Dim saves As New List(Of Tuple(Of DocumentSaveArg, String))
        Dim ctl = Host(saves)
        ctl.LoadDocument("FL00000001", "minutes.rtf")
        ' The second file's extension is one the editor does not read.
        ctl.LoadDocument("FL00000002", "letter.dotx")
        Assert.Equal("", Boxes.Find(Of RichEditControl)(ctl, "rtfViewer").Text.Trim())
        ' EnableAutoSave being False keeps the earlier text from being saved under FL00000002.
        Assert.False(ctl.EnableAutoSave)
        ctl.FindForm().Close()
    End Sub
End Class
