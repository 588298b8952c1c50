' Checks that a Description typed right after an index cell's edit is still filed with that edited
' value. The test makes three temporary files and adds a Kind property with two list values to
' profile PR0001. It then starts the program and registers a handler on frmAddFileFolder through
' Boxes.On before clsIPC.MessageParse sends the SENDTODVSB message that opens the dialog. The
' handler drives the dialog from start to Import. Afterwards one joined query reads the filed
' description and Kind, and the Finally block removes every row the test added.
Imports System.Reflection
Imports DevExpress.XtraEditors
Imports DVImport

' The import dialog's Description typed right after an index value's edit.
<Collection("db")>
Public Class DescriptionAfterIndexEditTests
    ''' <summary>
    ''' Pumps pending window messages and then sleeps 100 ms, once per tick, so Wait(3) gives queued
    ''' focus and editor changes about 300 ms to be processed.
    ''' </summary>
    Private Shared Sub Wait(ByVal ticks As Integer)
        For i As Integer = 1 To ticks
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Next
    End Sub

    ''' <summary>
    ''' Searches depth first and returns the first focused control it finds in the tree under c, or
    ''' Nothing when no control there holds the focus.
    ''' </summary>
    Private Shared Function FocusedIn(ByVal c As Control) As Control
        If c.Focused Then Return c
        For Each k As Control In c.Controls
            Dim r As Control = FocusedIn(k)
            If r IsNot Nothing Then Return r
        Next
        Return Nothing
    End Function

    ' Three files, destination Invoices (profile General, its list index Kind): on the second file Kind's cell edited to
    ' Notice, then a click into Description and "Notice of visitors" typed (the keys go to the control with the focus),
    ' then a click on the first file, Import: the second file is filed with its description and its Kind.
    <Fact>
    Public Sub ADescriptionTypedAfterAnIndexEditIsFiled()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "DVImport.Tests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        ' Each name is combined with the unique temp folder, so parallel or repeated runs never
        ' share files.
        Dim files As String() = {"memo1001.txt", "memo1002.txt", "memo1003.txt"}.Select(Function(n) Path.Combine(dir, n)).ToArray
        ' Each file's content is its own path, so none of the files is empty.
        For Each p As String In files : File.WriteAllText(p, p) : Next
        Using c As New SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
            c.Open()
            SqlServerFixture.Exec(c, "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PP1000','Kind','Static')")
            ' Links PP1000 to profile PR0001 with ORDERNO and SEQUENCE 2, which places it in the
            ' profile's index grid.
            SqlServerFixture.Exec(c, "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,ORDERNO,SEQUENCE) VALUES ('PR0001','PP1000',2,2)")
            ' Internal and Notice are the two values Kind's list offers, and the edit picks
            ' Notice.
            SqlServerFixture.Exec(c, "INSERT INTO PROPERTYVALUE (PROPERTYID,PROPERTYVALUE) VALUES ('PP1000','Internal'),('PP1000','Notice')")
        End Using
        Try
            ' New String(0) {} is a one-element array whose single item is Nothing, not an empty
            ' array.
            MainModule.Main(New String(0) {})
            Using bx As New Boxes
                bx.On(Of frmAddFileFolder)(Sub(f)
                                               Using b As New Boxes
                                                   ' This registration lasts only for the inner Using,
                                                   ' so it answers only the vault picker that the path
                                                   ' button opens, choosing Main then Invoices.
                                                   b.On(Sub(ov As OpenVault.frmOpenvault) VaultUser.Pick(ov, {"Main", "Invoices"}))
                                                   ' The path button's click handler is invoked through
                                                   ' reflection because it is not public.
                                                   GetType(frmAddFileFolder).GetMethod("cmdPath_ButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(f, {f.cmdPath, Nothing})
                                               End Using
                                               Boxes.Find(Of LookUpEdit)(f, "lkpProfile").EditValue = "PR0001"
                                               f.Activate()
                                               f.trvAdd.FocusedNode = f.trvAdd.FindNodeByFieldValue("PATH", files(1))
                                               Dim gv = f.PropProf.gvProfile
                                               ' Focuses Kind's row by its PROPERTYID and then its
                                               ' value column, so ShowEditor opens the editor on
                                               ' that cell.
                                               gv.FocusedRowHandle = gv.LocateByValue("PROPERTYID", "PP1000")
                                               gv.FocusedColumn = gv.Columns("PROPERTYVALUE")
                                               f.PropProf.gdProfile.Focus()
                                               gv.ShowEditor()
                                               Wait(3)
                                               ' The value is set in the open editor and left
                                               ' uncommitted, so the focus change below is what has
                                               ' to carry Notice into the file's indexes.
                                               gv.ActiveEditor.EditValue = "Notice"
                                               f.txtDesc.Focus()
                                               Wait(3)
                                               ' Typing is simulated by replacing the selection of
                                               ' whichever TextBox really holds the focus. If the
                                               ' focus is not in a TextBox, nothing is typed and
                                               ' the assertion fails.
                                               Dim box = TryCast(FocusedIn(f), TextBox)
                                               If box IsNot Nothing Then box.SelectedText = "Notice of visitors"
                                               Wait(1)
                                               ' Moves to the first file before Import, as in the
                                               ' scenario, so the second file's edits are left
                                               ' behind.
                                               f.trvAdd.FocusedNode = f.trvAdd.FindNodeByFieldValue("PATH", files(0))
                                               f.cmdImport.PerformClick()
                                           End Sub)
                Call New clsIPC().MessageParse("SENDTODVSB?" & String.Join("?", files))
            End Using
            ' Joins the description and Kind's value with '|', so one string checks both fields of
            ' memo1002.txt.
            Assert.Equal("Notice of visitors|Notice", CStr(SqlServerFixture.Scalar("SELECT C.FILEDESC + '|' + P.PROPERTYVALUE FROM CONTAINER C INNER JOIN FILEPROPERTIES P ON P.FILEID = C.FILEID AND P.PROPERTYID = 'PP1000' WHERE C.FILENAME = 'memo1002.txt'")))
        Finally
            ' Deletes all CONTAINER rows and then the PP1000 rows, dependent tables first, so
            ' other tests in the db collection start from the same data.
            SqlServerFixture.Scalar("DELETE FROM CONTAINER")
            SqlServerFixture.Scalar("DELETE FROM FILEPROPERTIES WHERE PROPERTYID = 'PP1000'")
            SqlServerFixture.Scalar("DELETE FROM PROPERTYVALUE WHERE PROPERTYID = 'PP1000'")
            SqlServerFixture.Scalar("DELETE FROM PROFILEPROPERTIES WHERE PROPERTYID = 'PP1000'")
            SqlServerFixture.Scalar("DELETE FROM PROPERTIES WHERE PROPERTYID = 'PP1000'")
        End Try
    End Sub
End Class
