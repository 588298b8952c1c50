Imports System.Reflection
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports DVImport

<Collection("db")>
Public Class DVImportTests
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "DVImport.Tests", Guid.NewGuid.ToString("N"))

    Public Sub New(fx As SqlServerFixture)
        Directory.CreateDirectory(dir)
        Start()
    End Sub

    ' The session start as a caller runs it: its connection from the client's settings.
    Private Shared Sub Start()
        MainModule.Main(New String(0) {})
    End Sub

    Private Function NewFile(ByVal name As String, ByVal text As String) As String
        Dim p As String = Path.Combine(dir, name)
        Directory.CreateDirectory(Path.GetDirectoryName(p))
        File.WriteAllText(p, text)
        Return p
    End Function

    Private Shared Sub Invoke(ByVal f As Form, ByVal name As String, ParamArray args As Object())
        GetType(frmAddFileFolder).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(f, args)
    End Sub

    ' In the shown import dialog: the destination picked in the repository dialog, then Import.
    Private Shared Sub ImportInto(ByVal f As frmAddFileFolder, ByVal idPath As String, ByVal namePath As String)
        Using b As New Boxes
            b.On(Pick(idPath, namePath))
            Invoke(f, "cmdPath_ButtonClick", f.cmdPath, Nothing)
            PickBoxes.AddRange(b.Texts)
        End Using
        ' the profile picked in the profile picker
        Boxes.Find(Of LookUpEdit)(f, "lkpProfile").EditValue = "PR0001"
        f.cmdImport.PerformClick()
    End Sub

    ' The boxes shown while the destination was picked (the pick's own watcher or the caller's may answer them)
    Private Shared ReadOnly PickBoxes As New List(Of String)

    ' The repository dialog's choice of one place, idPath (namePath), as a user picks it: its folders opened in the list.
    Private Shared Function Pick(ByVal idPath As String, ByVal namePath As String) As Action(Of OpenVault.frmOpenvault)
        Return Sub(ov) VaultUser.Pick(ov, namePath.Split("\"c).Skip(1).ToArray)
    End Function

    ' The file a sent to the Invoices folder through the import dialog (SENDTODVSB), as the add-ins send it.
    Private Shared Sub SendToInvoices(ByVal a As String)
        Using bx As New Boxes
            bx.On(Of frmAddFileFolder)(Sub(f) ImportInto(f, "CB00000001\FD00000001", "Repository\Main\Invoices"))
            Call New clsIPC().MessageParse("SENDTODVSB?" & a)
        End Using
    End Sub

    Private Shared Function Files(ByVal folderId As String) As String()
        Dim names As New List(Of String)
        Using c As New SqlClient.SqlConnection(SqlServerFixture.ConnectionString), cmd As New SqlClient.SqlCommand("SELECT FILENAME FROM CONTAINER WHERE FOLDERID=@p0 ORDER BY FILENAME", c)
            c.Open()
            cmd.Parameters.AddWithValue("@p0", folderId)
            Using r = cmd.ExecuteReader()
                While r.Read() : names.Add(r.GetString(0)) : End While
            End Using
        End Using
        Return names.ToArray
    End Function

    <Fact>
    Public Sub TheSessionStartTakesTheUserAndHisRightsFromTheClientSettings()
        Assert.Equal("UR0001", MainModule.strUserId)
        Assert.True(MainModule.blnIsAdmin)
        Assert.NotNull(MainModule.objUserDefaults)
        Assert.Contains(".docx", MainModule.ArrListExtension.Cast(Of String))
        Assert.Equal(Boxes.Msg("A49"), MainModule.Message("A49"))
    End Sub

    ' SENDTODVSB as the viewers send it: the dialog lists the two files, previews one and files both.
    <Fact>
    Public Sub SendToDvsbOpensTheImportDialogWithTheFilesAndFilesThem()
        Dim a As String = NewFile("minutes.txt", "board minutes"), b As String = NewFile("plan.txt", "site plan")
        Dim listed As String() = Nothing, previewed As String = Nothing
        Using bx As New Boxes
            bx.On(Of frmAddFileFolder)(Sub(f)
                                           listed = f.dsTree.Tables("SOURCE").Rows.Cast(Of DataRow).Select(Function(r) r("NAME").ToString).OrderBy(Function(n) n).ToArray
                                           f.trvAdd.FocusedNode = f.trvAdd.FindNodeByFieldValue("PATH", a)
                                           Boxes.Find(Of SimpleButton)(f, "btnPreview").PerformClick()
                                           previewed = Boxes.Find(Of DevExpress.XtraRichEdit.RichEditControl)(f, "rtfViewer").Text
                                           ImportInto(f, "CB00000001\FD00000001", "Repository\Main\Invoices")
                                       End Sub)
            Dim ipc As New clsIPC
            ipc.MessageParse("SENDTODVSB?" & a & "?" & b)
        End Using
        Assert.Equal({"minutes.txt", "plan.txt"}, listed)
        Assert.Contains("board minutes", previewed)
        Assert.Equal({"minutes.txt", "plan.txt"}, Files("FD00000001"))
        Assert.Equal(Text.Encoding.UTF8.GetBytes("site plan"), CType(SqlServerFixture.Scalar("SELECT DOCUMENT FROM CONTAINER WHERE FILENAME='plan.txt'"), Byte()))
        ' The profile picked, with its index's value.
        Assert.Equal({"PR0001", "REF-1"}, {CStr(SqlServerFixture.Scalar("SELECT PROFID FROM CONTAINER WHERE FILENAME='plan.txt'")),
                     CStr(SqlServerFixture.Scalar("SELECT P.PROPERTYVALUE FROM FILEPROPERTIES P INNER JOIN CONTAINER C ON C.FILEID=P.FILEID WHERE C.FILENAME='plan.txt' AND P.PROPERTYID='PP0001'"))})
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub

    ' Two files filed with a profile whose date index is left empty: no error box of the index grid (the program shows
    ' its errors), each with its index value.
    <Fact>
    Public Sub FilesWithAnEmptyDateIndexAreImportedWithoutABox()
        Dim a As String = NewFile("one.txt", "one"), b As String = NewFile("two.txt", "two")
        SqlServerFixture.Scalar("INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PP0097','Due','Date')")
        SqlServerFixture.Scalar("INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,ORDERNO,SEQUENCE) VALUES ('PR0001','PP0097',2,2)")
        Dim texts As List(Of String) = Nothing
        Try
            Using bx As New Boxes
                bx.On(Of frmAddFileFolder)(Sub(f)
                                               Using bp As New Boxes
                                                   bp.On(Pick("CB00000001\FD00000001", "Repository\Main\Invoices"))
                                                   Invoke(f, "cmdPath_ButtonClick", f.cmdPath, Nothing)
                                               End Using
                                               ' the index grid's errors shown, as the program shows them
                                               GalbeRio.ModMain.show_error = True
                                               Boxes.Find(Of LookUpEdit)(f, "lkpProfile").EditValue = "PR0001"
                                               ' the date typed and emptied again: its editor posts nothing
                                               f.PropProf.gvProfile.SetRowCellValue(f.PropProf.gvProfile.LocateByValue("PROPERTYID", "PP0097"), "PROPERTYVALUE", Nothing)
                                               f.cmdImport.PerformClick()
                                           End Sub)
                Call New clsIPC().MessageParse("SENDTODVSB?" & a & "?" & b)
                texts = bx.Texts
            End Using
        Finally
            GalbeRio.ModMain.show_error = False
            SqlServerFixture.Scalar("DELETE FROM PROFILEPROPERTIES WHERE PROPERTYID='PP0097'")
            SqlServerFixture.Scalar("DELETE FROM PROPERTIES WHERE PROPERTYID='PP0097'")
        End Try
        Assert.DoesNotContain(texts, Function(t) t.Contains("ProfileProperty"))
        Assert.Equal(2, CInt(SqlServerFixture.Scalar("SELECT COUNT(DISTINCT C.FILENAME) FROM FILEPROPERTIES P INNER JOIN CONTAINER C ON C.FILEID=P.FILEID WHERE C.FILENAME IN ('one.txt','two.txt') AND P.PROPERTYID='PP0001' AND P.PROPERTYVALUE='REF-1'")))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub

    ' Two files, each clicked and given its own title and index value, are filed under their own names with their values.
    <Fact>
    Public Sub TwoFilesAreFiledWithTheTitleAndValueEachWasGiven()
        Dim a As String = NewFile("AddendumC.txt", "C"), b As String = NewFile("AddendumD.txt", "D")
        ' the index values of files filed before (their ids come again)
        SqlServerFixture.Scalar("DELETE FROM FILEPROPERTIES")
        Using bx As New Boxes
            bx.On(Of frmAddFileFolder)(Sub(f)
                                           Using bp As New Boxes
                                               bp.On(Pick("CB00000001\FD00000001", "Repository\Main\Invoices"))
                                               Invoke(f, "cmdPath_ButtonClick", f.cmdPath, Nothing)
                                           End Using
                                           Boxes.Find(Of LookUpEdit)(f, "lkpProfile").EditValue = "PR0001"
                                           For Each t As String() In {({a, "Alpha.txt", "C-1"}), ({b, "Beta.txt", "D-1"})}
                                               f.trvAdd.FocusedNode = f.trvAdd.FindNodeByFieldValue("PATH", t(0))
                                               Boxes.Find(Of TextEdit)(f, "txtfilename").Text = t(1)
                                               f.PropProf.gvProfile.SetRowCellValue(f.PropProf.gvProfile.LocateByValue("PROPERTYID", "PP0001"), "PROPERTYVALUE", t(2))
                                           Next
                                           f.cmdImport.PerformClick()
                                       End Sub)
            Call New clsIPC().MessageParse("SENDTODVSB?" & a & "?" & b)
        End Using
        Assert.Equal({"Alpha.txt", "Beta.txt"}, Files("FD00000001"))
        Assert.Equal({"C-1", "D-1"}, Files("FD00000001").Select(Function(n) CStr(SqlServerFixture.Scalar("SELECT P.PROPERTYVALUE FROM FILEPROPERTIES P INNER JOIN CONTAINER C ON C.FILEID=P.FILEID WHERE C.FILENAME=@p0 AND P.PROPERTYID='PP0001'", n))).ToArray)
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub

    ' A folder tree: its folders are made under the destination and each file goes into its own folder.
    <Fact>
    Public Sub AFolderTreeIsFiledWithItsFolders()
        NewFile(Path.Combine("Projects", "brief.txt"), "brief")
        NewFile(Path.Combine("Projects", "Drawings", "front.txt"), "front")
        Using bx As New Boxes
            bx.On(Of frmAddFileFolder)(Sub(f) ImportInto(f, "CB00000001\FD00000001", "Repository\Main\Invoices"))
            Call New clsIPC().MessageParse("SENDTODVSB?" & Path.Combine(dir, "Projects"))
        End Using
        Dim projects As String = CStr(SqlServerFixture.Scalar("SELECT FOLDERID FROM FOLDERSTRUCTURE WHERE FOLDERNAME='Projects' AND FOLDERHEADER='FD00000001'"))
        Dim drawings As String = CStr(SqlServerFixture.Scalar("SELECT FOLDERID FROM FOLDERSTRUCTURE WHERE FOLDERNAME='Drawings' AND FOLDERHEADER=@p0", projects))
        Assert.Equal({"brief.txt"}, Files(projects))
        Assert.Equal({"front.txt"}, Files(drawings))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub

    ' Remove on a folder of the list takes that folder and its files only: a folder beside it whose name begins with the
    ' same letters (Plan, Plans) stays listed.
    <Fact>
    Public Sub RemovingAFolderKeepsASiblingWhoseNameBeginsWithItsName()
        NewFile(Path.Combine("Site", "Plan", "ground.txt"), "ground")
        NewFile(Path.Combine("Site", "Plans", "roof.txt"), "roof")
        Dim listed As String() = Nothing
        Using bx As New Boxes
            bx.On(Of frmAddFileFolder)(Sub(f)
                                           f.trvAdd.FocusedNode = f.trvAdd.FindNodeByFieldValue("PATH", Path.Combine(dir, "Site", "Plan"))
                                           f.btnRemove.PerformClick()
                                           listed = f.dsTree.Tables("SOURCE").Rows.Cast(Of DataRow).Select(Function(r) r("NAME").ToString).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray
                                           f.cmdCancel.PerformClick()
                                       End Sub)
            Call New clsIPC().MessageParse("SENDTODVSB?" & Path.Combine(dir, "Site"))
        End Using
        Assert.Equal({"Plans", "Site", "roof.txt"}, listed)
    End Sub

    ' A name the folder already holds gets a number; a user without the right to add files is refused.
    <Fact>
    Public Sub ADuplicateNameIsNumberedAndAUserWithoutRightsIsRefused()
        Dim a As String = NewFile("report.txt", "v1")
        For i As Integer = 1 To 2
            SendToInvoices(a)
        Next
        Assert.Equal({"report (1).txt", "report.txt"}, Files("FD00000001"))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
        MainModule.strUserId = "UR0002"
        MainModule.blnIsAdmin = False
        Dim texts As List(Of String) = Nothing
        PickBoxes.Clear()
        Try
            Using bx As New Boxes
                bx.On(Of frmAddFileFolder)(Sub(f) ImportInto(f, "CB00000001\FD00000001", "Repository\Main\Invoices"))
                Call New clsIPC().MessageParse("SENDTODVSB?" & a)
                texts = bx.Texts.Concat(PickBoxes).ToList
            End Using
        Finally
            Start()
        End Try
        Assert.Contains(Boxes.Msg("A49"), texts)
        Assert.Empty(Files("FD00000001"))
    End Sub

    ' The import dialog's Add opens the file dialog (at the folder it last used; none yet, the Desktop).
    <Fact>
    Public Sub AddOpensTheFileDialog()
        Dim a As String = NewFile("notes.txt", "notes")
        ' the defaults user's setting as a new database holds it (DEFAULTEFORMS.sql), read at the session's start
        SqlServerFixture.Scalar(Text.RegularExpressions.Regex.Split(File.ReadAllText(Path.Combine(SqlServerFixture.ScriptDir, "DEFAULTEFORMS.sql")), "^\s*GO\s*$", Text.RegularExpressions.RegexOptions.Multiline).First(Function(b) b.Contains("'DEFAULTLOCATION'")))
        Start()
        Dim dialogs As New List(Of String)
        Dim texts As List(Of String) = Nothing
        Using bx As New Boxes(Sub(d)
                                  dialogs.Add(d.GetType().FullName)
                                  d.Close()
                              End Sub)
            bx.On(Of frmAddFileFolder)(Sub(f)
                                           f.btnAdd.PerformClick()
                                           f.cmdCancel.PerformClick()
                                       End Sub)
            Call New clsIPC().MessageParse("SENDTODVSB?" & a)
            texts = bx.Texts
        End Using
        Assert.Contains("OpenDialog.frmImport", dialogs)
        Assert.DoesNotContain(texts, Function(t) t.Contains("Exception"))
    End Sub

    ' A title with a character that no file name may hold is refused.
    <Fact>
    Public Sub AnInvalidFileNameIsRefused()
        Dim a As String = NewFile("memo.txt", "memo")
        Dim texts As List(Of String) = Nothing
        Using bx As New Boxes
            bx.On(Of frmAddFileFolder)(Sub(f)
                                           Dim txt = Boxes.Find(Of TextEdit)(f, "txtfilename")
                                           txt.Text = "me:mo"
                                           Invoke(f, "txtFilename_Validating", txt, New ComponentModel.CancelEventArgs)
                                           f.cmdCancel.PerformClick()
                                       End Sub)
            Call New clsIPC().MessageParse("SENDTODVSB?" & a)
            texts = bx.Texts
        End Using
        Assert.Contains(texts, Function(t) t.StartsWith(Boxes.Msg("A62")))
    End Sub
    ' Escape in the Flag box's open list closes the list only: the dialog stays open.
    <Fact>
    Public Sub EscapeInAnOpenListClosesTheListOnly()
        Dim a As String = NewFile("flag.txt", "flag")
        Dim open As Boolean() = Nothing
        Using bx As New Boxes
            bx.On(Of frmAddFileFolder)(Sub(f)
                                           Dim cmb = Boxes.Find(Of ImageComboBoxEdit)(f, "cmbIcon")
                                           cmb.PerformClick(cmb.Properties.Buttons(0))
                                           ' the key down and up as the message loop hands them to the focused box
                                           Dim box As Control = cmb.Controls.OfType(Of TextBox).First
                                           For Each msg As Integer In {&H100, &H101}
                                               Dim m As System.Windows.Forms.Message = System.Windows.Forms.Message.Create(box.Handle, msg, New IntPtr(Keys.Escape), IntPtr.Zero)
                                               If box.PreProcessControlMessage(m) <> PreProcessControlState.MessageProcessed Then GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {m})
                                           Next
                                           open = {cmb.IsPopupOpen, f.Visible}
                                           f.cmdCancel.PerformClick()
                                       End Sub)
            Call New clsIPC().MessageParse("SENDTODVSB?" & a)
        End Using
        Assert.Equal({False, True}, open)
    End Sub
    ' ADSV as the Office add-ins send it: the document is filed and its id goes back; saved locally, the reply says so.
    <Fact>
    Public Sub AdsvFilesTheAddinsDocumentAndRepliesWithItsId()
        Dim a As String = NewFile("budget.xlsx", "cells")
        Dim ipc As New clsIPC With {.EnableLocalSave = True}
        Using bx As New Boxes
            bx.On(Of frmAddFileFolder)(Sub(f) ImportInto(f, "CB00000001\FD00000001", "Repository\Main\Invoices"))
            ipc.MessageParse("ADSV?" & a & "?16.0?SV?MELRANEX_TO_EXCEL")
        End Using
        Dim id As String = CStr(SqlServerFixture.Scalar("SELECT FILEID FROM CONTAINER WHERE FILENAME='budget.xlsx'"))
        Assert.Equal("DVSV|" & a & "||" & id & "|1", ipc.ReturnMessageIPC)
        Using bx As New Boxes
            bx.On(Of frmAddFileFolder)(Sub(f) Boxes.Find(Of SimpleButton)(f, "btnsavelocal").PerformClick())
            ipc.MessageParse("ADSV?" & a & "?16.0?SV?MELRANEX_TO_EXCEL")
        End Using
        Assert.Equal("DVSV||||2", ipc.ReturnMessageIPC)
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub
    ' ADVF: the document picked in the repository dialog is downloaded for reading and its path and id go back.
    <Fact>
    Public Sub AdvfDownloadsThePickedDocumentAndRepliesWithItsPath()
        Dim a As String = NewFile("terms.txt", "terms of sale")
        SendToInvoices(a)
        Dim id As String = CStr(SqlServerFixture.Scalar("SELECT FILEID FROM CONTAINER WHERE FILENAME='terms.txt'"))
        Dim ipc As New clsIPC
        Using bx As New Boxes
            bx.On(Pick("CB00000001\FD00000001\" & id, "Repository\Main\Invoices\terms.txt"))
            ipc.MessageParse("ADVF?View File Path?16.0?MELRANEX_TO_EXCEL")
        End Using
        Dim reply() As String = ipc.ReturnMessageIPC.Split("|"c)
        Assert.Equal({"DVVF", "1"}, reply.Take(2).ToArray)
        Assert.Equal(id, reply(3))
        Assert.Equal("terms of sale", File.ReadAllText(reply(2)))
        ' Recorded where the add-ins' open reads it (GalbeRio FindViewFileXmlValue).
        Assert.Equal(id, GalbeRio.ModMain.FindViewFileXmlValue(reply(2)))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub
    ' ADCO checks the picked document out and downloads it; ADCI files the edited copy as its new version; ADUC
    ' releases a check-out; a document another user has checked out is refused.
    <Fact>
    Public Sub CheckOutCheckInAndUndoCheckOutThroughIpc()
        Dim a As String = NewFile("contract.txt", "draft 1")
        SendToInvoices(a)
        Dim id As String = CStr(SqlServerFixture.Scalar("SELECT FILEID FROM CONTAINER WHERE FILENAME='contract.txt'"))
        Dim ipc As New clsIPC
        Dim CheckOut = Sub()
                           Using bx As New Boxes
                               bx.On(Pick("CB00000001\FD00000001\" & id, "Repository\Main\Invoices\contract.txt"))
                               ipc.MessageParse("ADCO?Check out File Path?16.0?" & a & "?" & a & "?MELRANEX_TO_WORD")
                           End Using
                       End Sub
        CheckOut()
        Dim reply() As String = ipc.ReturnMessageIPC.Split("|"c)
        Assert.Equal({"DVCO", "1"}, reply.Take(2).ToArray)
        Assert.Equal(id, reply(3))
        Assert.Equal("draft 1", File.ReadAllText(reply(2)))
        Assert.Equal("UR0001", CStr(SqlServerFixture.Scalar("SELECT CHECKOUTBY FROM CONTAINER WHERE FILEID=@p0", id)))
        File.WriteAllText(reply(2), "draft 2")
        ipc.MessageParse("ADCI?" & reply(2) & "?" & a & "?SV?MELRANEX_TO_WORD")
        Assert.Equal("DVCI|1|" & reply(2) & "|SV", ipc.ReturnMessageIPC)
        Assert.Equal(Text.Encoding.UTF8.GetBytes("draft 2"), CType(SqlServerFixture.Scalar("SELECT DOCUMENT FROM CONTAINER WHERE FILEID=@p0", id), Byte()))
        Assert.Equal(2, CInt(SqlServerFixture.Scalar("SELECT VERSIONS FROM CONTAINER WHERE FILEID=@p0", id)))
        Assert.Equal(Text.Encoding.UTF8.GetBytes("draft 1"), CType(SqlServerFixture.Scalar("SELECT DOCUMENT FROM FILEVERSION WHERE FILEID=@p0", id & "00001"), Byte()))
        Assert.False(CBool(SqlServerFixture.Scalar("SELECT CHECKOUTFLG FROM CONTAINER WHERE FILEID=@p0", id)))
        CheckOut()
        ipc.MessageParse("ADUC?" & ipc.ReturnMessageIPC.Split("|"c)(2) & "?" & a & "?MELRANEX_TO_WORD")
        Assert.StartsWith("DVUC|1|", ipc.ReturnMessageIPC)
        Assert.False(CBool(SqlServerFixture.Scalar("SELECT CHECKOUTFLG FROM CONTAINER WHERE FILEID=@p0", id)))
        SqlServerFixture.Scalar("UPDATE CONTAINER SET CHECKOUTFLG=1, CHECKOUTBY='UR0002' WHERE FILEID=@p0", id)
        CheckOut()
        Assert.StartsWith("DVCO|0|", ipc.ReturnMessageIPC)
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub
    ' The previewer's "Save a copy to Melranex" (005) runs this session start and SENDTODVSB: the copy is filed again.
    <Fact>
    Public Sub ThePreviewersSaveCopyToMelranexFilesACopy()
        Dim a As String = NewFile("offer.txt", "offer text")
        SendToInvoices(a)
        Dim id As String = CStr(SqlServerFixture.Scalar("SELECT FILEID FROM CONTAINER WHERE FILENAME='offer.txt'"))
        Dim host As New Form
        Dim viewer As New valvoTix.valvoTix
        host.Controls.Add(viewer)
        host.Show()
        viewer.ConnectionString = SqlServerFixture.ConnectionString
        viewer.PreviewDocument(id, "offer.txt", "", "UR0001")
        Using bx As New Boxes
            bx.On(Of frmAddFileFolder)(Sub(f) ImportInto(f, "CB00000001\FD00000001", "Repository\Main\Invoices"))
            GetType(valvoTix.valvoTix).GetMethod("btnSaveToMelranex_ItemClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(viewer, {Nothing, Nothing})
        End Using
        host.Dispose()
        Start()
        Assert.Equal({"offer (1).txt", "offer.txt"}, Files("FD00000001"))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub
    ' The previewer's "Save a copy to Melranex" (005) refuses a user who may preview the document but not read it, as its
    ' "Save a copy to local computer" does: no copy is handed to the import dialog.
    <Fact>
    Public Sub ThePreviewersSaveCopyToMelranexRefusesAUserWithoutReadRight()
        Dim a As String = NewFile("G5 payroll.txt", "payroll")
        SendToInvoices(a)
        Dim id As String = CStr(SqlServerFixture.Scalar("SELECT FILEID FROM CONTAINER WHERE FILENAME='G5 payroll.txt'"))
        SqlServerFixture.Scalar("INSERT INTO SECURITYTEMPLATE (SECURITYID,USERID,URIGHTS) VALUES ('SE00144501','UR0002','YYNNNNNNNNNN')")
        SqlServerFixture.Scalar("UPDATE CONTAINER SET SECURITYID='SE00144501' WHERE FILEID=@p0", id)
        Dim host As New Form
        Dim viewer As New valvoTix.valvoTix
        host.Controls.Add(viewer)
        host.Show()
        viewer.ConnectionString = SqlServerFixture.ConnectionString
        viewer.PreviewDocument(id, "G5 payroll.txt", "", "UR0002")
        Dim opened As Boolean = False, texts As List(Of String)
        Using bx As New Boxes
            texts = bx.Texts
            bx.On(Of frmAddFileFolder)(Sub(f)
                                           opened = True
                                           f.Close()
                                       End Sub)
            GetType(valvoTix.valvoTix).GetMethod("btnRTFSaveToMelranex_ItemClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(viewer, {Nothing, Nothing})
        End Using
        host.Dispose()
        Start()
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
        SqlServerFixture.Scalar("DELETE FROM SECURITYTEMPLATE WHERE SECURITYID='SE00144501'")
        Assert.False(opened)
        Assert.Contains(New Resources.ResourceManager("valvoTix.Resources", GetType(valvoTix.valvoTix).Assembly).GetString("A49"), texts)
    End Sub
    ' The PDF viewer's "Save a copy to Melranex" (038) refuses a user who may preview the PDF but not read it, as its
    ' "Save a copy to local computer" does.
    <Fact>
    Public Sub ThePdfViewersSaveCopyToMelranexRefusesAUserWithoutReadRight()
        Dim a As String = Path.Combine(dir, "G5 ledger.pdf")
        Using d As New PdfSharp.Pdf.PdfDocument
            d.AddPage()
            d.Save(a)
        End Using
        SendToInvoices(a)
        Dim id As String = CStr(SqlServerFixture.Scalar("SELECT FILEID FROM CONTAINER WHERE FILENAME='G5 ledger.pdf'"))
        SqlServerFixture.Scalar("INSERT INTO SECURITYTEMPLATE (SECURITYID,USERID,URIGHTS) VALUES ('SE00144502','UR0002','YYNNNNNNNNNN')")
        SqlServerFixture.Scalar("UPDATE CONTAINER SET SECURITYID='SE00144502' WHERE FILEID=@p0", id)
        Dim host As New Form
        Dim viewer As New EvneTor.PDFViewer
        host.Controls.Add(viewer)
        host.Show()
        viewer.ConnectionString = SqlServerFixture.ConnectionString
        viewer.LoadDocument(id, "G5 ledger.pdf", "", "UR0002")
        Dim opened As Boolean = False, texts As List(Of String)
        Using bx As New Boxes
            texts = bx.Texts
            bx.On(Of frmAddFileFolder)(Sub(f)
                                           opened = True
                                           f.Close()
                                       End Sub)
            GetType(EvneTor.PDFViewer).GetMethod("btnSaveCopytoMelranex_ItemClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(viewer, {Nothing, Nothing})
        End Using
        host.Dispose()
        Start()
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
        SqlServerFixture.Scalar("DELETE FROM SECURITYTEMPLATE WHERE SECURITYID='SE00144502'")
        Assert.False(opened)
        Assert.Contains(New Resources.ResourceManager("EvneTor.My.Resources.Resources", GetType(EvneTor.PDFViewer).Assembly).GetString("A49"), texts)
    End Sub
    ' A workflow picked for the file in the import dialog starts with the new document at its first step, due as that
    ' step says (1 day 04:30).
    <Fact>
    Public Sub AFileImportedWithAWorkflowPickedStartsItAtItsFirstStep()
        Dim a As String = NewFile("claim.txt", "claim")
        SqlServerFixture.Scalar("INSERT INTO WFMASTER (WFID,WFNAME,MANAGERS,ISVALID) VALUES ('WF00000091','Claims','UR0001',1)")
        SqlServerFixture.Scalar("INSERT INTO WFSTEPS (STEPID,WFID,ORDERNO,STEPNAME,PARTICIPANTS,DUEBY,DUETIME) VALUES ('SI00000092','WF00000091',2,'Pay','UR0001',0,'01:00'),('SI00000091','WF00000091',1,'Review','UR0001',1,'04:30')")
        Using bx As New Boxes
            bx.On(Of frmAddFileFolder)(Sub(f)
                                           Using bp As New Boxes
                                               bp.On(Pick("CB00000001\FD00000001", "Repository\Main\Invoices"))
                                               Invoke(f, "cmdPath_ButtonClick", f.cmdPath, Nothing)
                                           End Using
                                           Boxes.Find(Of LookUpEdit)(f, "lkpProfile").EditValue = "PR0001"
                                           ' the user clicks the Workflow box's button and the workflow in its list
                                           Dim wf As LookUpEdit = Boxes.Find(Of LookUpEdit)(f, "lkupWF")
                                           wf.PerformClick(wf.Properties.Buttons(0))
                                           CType(wf.PopupWindow.Controls(0), ListView).Items.Cast(Of ListViewItem).First(Function(i) i.Text = "Claims").Selected = True
                                           wf.ClosePopup()
                                           f.cmdImport.PerformClick()
                                       End Sub)
            Call New clsIPC().MessageParse("SENDTODVSB?" & a)
        End Using
        Dim id As String = CStr(SqlServerFixture.Scalar("SELECT FILEID FROM CONTAINER WHERE FILENAME='claim.txt'"))
        Assert.Equal({"SI00000091", "1710"}, {CStr(SqlServerFixture.Scalar("SELECT CURRENTSTEP FROM WFINSTANCEMASTER WHERE WFID='WF00000091' AND DOCIDS=@p0", id)),
                     CStr(SqlServerFixture.Scalar("SELECT DATEDIFF(MINUTE, D.ASSIGNEDDATE, D.DUEDATE) FROM WFINSTANCEDETAILS D INNER JOIN WFINSTANCEMASTER I ON I.PROCESSID=D.PROCESSID WHERE I.DOCIDS=@p0", id))})
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
    End Sub

    ' Turkish picked in the OCR languages while its recognition data is not to be had (no tesseract data under the code
    ' the download looks for, so it closes with Cancel): Turkish is released, and Vietnamese, pressed before, stays.
    <Fact>
    Public Sub TurkishWhoseDataIsNotFetchedIsReleasedAndTheOtherLanguageStays()
        Dim ocr As String = Path.Combine(Application.StartupPath, "OCR", "tur.traineddata")
        If File.Exists(ocr) Then File.Delete(ocr)
        Dim code As String = MainModule.Tesseract_Dict("TURKISH")
        MainModule.Tesseract_Dict("TURKISH") = "tur_missing"
        Dim a As String = NewFile("turkish.txt", "merhaba")
        Dim turkish As Boolean = True, vietnamese As Boolean, texts As List(Of String) = Nothing
        Try
            ' Yes to "download it?", then the failed download's message
            Using bx As New Boxes(DialogResult.Yes)
                bx.On(Of frmAddFileFolder)(Sub(f)
                                               f.tbtnVietnamese.Down = True
                                               f.tbtnTurkish.PerformClick()
                                               turkish = f.tbtnTurkish.Down
                                               vietnamese = f.tbtnVietnamese.Down
                                               f.cmdCancel.PerformClick()
                                           End Sub)
                Call New clsIPC().MessageParse("SENDTODVSB?" & a)
                texts = bx.Texts
            End Using
        Finally
            MainModule.Tesseract_Dict("TURKISH") = code
        End Try
        Assert.Equal({Boxes.Msg("A338"), Boxes.Msg("A346")}, texts)
        Assert.False(turkish)
        Assert.True(vietnamese)
    End Sub

    ' The Danish Fraktur button picked while its recognition data is not here (none is packaged): it asks for Danish
    ' Fraktur's data, not plain Danish's, and the pick ends in the failed download's message with the toggle released.
    <Fact>
    Public Sub DanishFrakturWhoseDataIsNotHereEndsInTheFailedDownloadsMessage()
        Dim a As String = NewFile("fraktur.txt", "gammel")
        Dim pressed As Boolean = True, texts As List(Of String) = Nothing
        Using bx As New Boxes(DialogResult.Yes)
            bx.On(Of frmAddFileFolder)(Sub(f)
                                           f.tbtnDanish_Frak.PerformClick()
                                           pressed = f.tbtnDanish_Frak.Down
                                           f.cmdCancel.PerformClick()
                                       End Sub)
            Call New clsIPC().MessageParse("SENDTODVSB?" & a)
            texts = bx.Texts
        End Using
        Assert.Equal({Boxes.Msg("A338"), Boxes.Msg("A346")}, texts)
        Assert.False(pressed)
    End Sub
End Class
