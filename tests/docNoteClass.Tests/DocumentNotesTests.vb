Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports docNoteClass

<Collection("db")>
Public Class DocumentNotesTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' The notes panel of a document as 012's MelranexPanel sets it up for the logged-in user.
    Private Shared Function Panel(ByVal fileID As String, ByVal user As String) As ctlDocumentNotes
        Dim f As New Form
        Dim ctl As New ctlDocumentNotes
        f.Controls.Add(ctl)
        f.Show()
        ctl.FileFolderId = fileID
        ctl.OWNERID = user
        ctl.SecurityID = "SE00000001"
        ctl.strUserName = user
        ctl.ConnectionString = SqlServerFixture.ConnectionString
        ctl.SetDocsNote()
        Return ctl
    End Function

    ' Opens the notes dialog from the panel, hands it to use and closes it (its buttons are disabled without rights).
    Private Shared Sub Notes(ByVal ctl As ctlDocumentNotes, ByVal use As Action(Of frmNotes))
        Using b As New Boxes
            b.On(Of frmNotes)(Sub(f)
                                  use(f)
                                  f.Close()
                              End Sub)
            ' The button takes no focus, so PerformClick would not reach it.
            GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Boxes.Find(Of SimpleButton)(ctl, "cmdNoteShow"), {EventArgs.Empty})
        End Using
    End Sub

    <Fact>
    Public Sub AddsANoteAndListsIt()
        Dim ctl As ctlDocumentNotes = Panel("FL00000003", "UR0001")
        Dim changed As Boolean
        AddHandler ctl.NoteChanged, Sub() changed = True
        Notes(ctl, Sub(f)
                       Boxes.Find(Of MemoEdit)(f, "txtAddNotes").Text = "Call the supplier"
                       Boxes.Find(Of SimpleButton)(f, "btnOk").PerformClick()
                   End Sub)
        Dim saved As String = CStr(SqlServerFixture.Scalar("SELECT NOTES FROM CONTAINER WHERE FILEID='FL00000003'"))
        Assert.Matches("^.+ - ADMIN:\r?\nCall the supplier$", saved)
        Assert.True(changed)
        Assert.Equal(saved, ctl.Notes.Replace(vbCr, ""))
        Assert.Equal(saved, Panel("FL00000003", "UR0001").Notes.Replace(vbCr, ""))
        Assert.Equal(22, SqlServerFixture.Scalar("SELECT EVENT FROM AUDITEVENT WHERE FILEID='FL00000003'"))
        ctl.ParentForm.Dispose()
    End Sub

    ' With the create-version right only, the old notes cannot be edited: a new entry goes on top of them, and the
    ' documents linked to this one get the same notes. Without that right the dialog cannot save.
    <Fact>
    Public Sub AddOnlyRightPutsTheEntryOnTopAndCopiesItToLinks()
        Dim ctl As ctlDocumentNotes = Panel("FL00000001", "UR0002")
        Notes(ctl, Sub(f)
                       Assert.True(Boxes.Find(Of MemoEdit)(f, "txtNotes").Properties.ReadOnly)
                       Boxes.Find(Of MemoEdit)(f, "txtAddNotes").Text = "Checked"
                       Boxes.Find(Of SimpleButton)(f, "btnOk").PerformClick()
                   End Sub)
        Assert.Matches("^.+ - CLERK:\r?\nChecked\r?\n\r?\nOlder note$", CStr(SqlServerFixture.Scalar("SELECT NOTES FROM CONTAINER WHERE FILEID='FL00000001'")))
        Assert.Equal(ctl.Notes.Replace(vbCr, ""), SqlServerFixture.Scalar("SELECT NOTES FROM CONTAINER WHERE FILEID='FL00000002'"))
        Dim guest As ctlDocumentNotes = Panel("FL00000001", "UR0003")
        Dim ok As Boolean = True
        Notes(guest, Sub(f) ok = Boxes.Find(Of SimpleButton)(f, "btnOk").Enabled OrElse Boxes.Find(Of PanelControl)(f, "pnlNotes").Enabled)
        Assert.False(ok)
        ctl.ParentForm.Dispose()
        guest.ParentForm.Dispose()
    End Sub
End Class

' Three users; FL00000003 is the admin's (no notes yet), FL00000001 someone else's with a note, on which the clerk may only create
' versions, and FL00000002 a link to it.
Partial Public NotInheritable Class SqlServerFixture
    Private Sub Seed(ByVal c As SqlConnection)
        Exec(c, "INSERT INTO USERMASTER (USERID,USERNAME) VALUES ('UR0001','Admin')")
        Exec(c, "INSERT INTO USERMASTER (USERID,USERNAME) VALUES ('UR0002','Clerk')")
        Exec(c, "INSERT INTO USERMASTER (USERID,USERNAME) VALUES ('UR0003','Guest')")
        Exec(c, "INSERT INTO CONTAINER (FILEID,FILENAME,OWNERID,SECURITYID,NOTES) VALUES ('FL00000003','memo.docx','UR0001','SE00000001','')")
        Exec(c, "INSERT INTO CONTAINER (FILEID,FILENAME,OWNERID,SECURITYID,NOTES) VALUES ('FL00000001','offer.docx','UR0009','SE00000001','Older note')")
        Exec(c, "INSERT INTO CONTAINER (FILEID,FILENAME,OWNERID,SECURITYID,LINKTO) VALUES ('FL00000002','offer.docx','UR0009','SE00000001','FL00000001')")
        Exec(c, "INSERT INTO SECURITYTEMPLATE (SECURITYID,USERID,URIGHTS) VALUES ('SE00000001','UR0002','YYYYYNNNNNNN')")
    End Sub
End Class
