' Checks that a Description clicked while an index cell's list is open is still filed together
' with that cell's typed value. Subject and Kind text properties are added to profile PR0001. The
' dialog is then opened through the SENDTODVSB message, and a handler registered beforehand with
' Boxes.On drives it. Unlike the index-edit case, the clicks and the space key are posted as real
' window messages through the message loop. Each post is followed by Wait so the loop can process
' it before the next step.
Imports System.Reflection
Imports DevExpress.XtraEditors
Imports DVImport

' The import dialog's Description clicked while an index cell's list of values is open.
<Collection("db")>
Public Class DescriptionWithOpenListTests
    Private Shared Sub Wait(ByVal ticks As Integer)
        For i As Integer = 1 To ticks
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Next
    End Sub

    ''' <summary>
    ''' Depth-first search that returns the first focused control under c, or Nothing.
    ''' </summary>
    Private Shared Function FocusedIn(ByVal c As Control) As Control
        If c.Focused Then Return c
        For Each k As Control In c.Controls
            Dim r As Control = FocusedIn(k)
            If r IsNot Nothing Then Return r
        Next
        Return Nothing
    End Function

    ' A window message as the display sends it (a key, which brings its character, or a mouse button at x, y), through the message loop.
    Private Shared Sub Post(ByVal c As Control, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer)
        ' Looks up the Windows Forms assembly's internal XplatUI class and its Msg enum by name,
        ' because neither is public.
        Dim xplat As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI"), m As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.Msg")
        ' The message is queued rather than handled at once, so callers must pump with Wait before
        ' relying on its effect. The integer msg becomes a Msg value through Enum.ToObject.
        xplat.GetMethod("PostMessage", BindingFlags.NonPublic Or BindingFlags.Static, Nothing, {GetType(IntPtr), m, GetType(IntPtr), GetType(IntPtr)}, Nothing).Invoke(Nothing, {c.Handle, [Enum].ToObject(m, msg), New IntPtr(wParam), New IntPtr(lParam)})
    End Sub

    ' Three files, destination Invoices (profile General with the text indexes Subject and Kind): on the first file a click
    ' into Subject's cell and "Budget review" typed (the space opens the cell's list), then a click into Description and
    ' "First memo desc" typed (the keys go to the control with the focus), a click on the second file, Import: the first
    ' file is filed with both values.
    <Fact>
    Public Sub ADescriptionClickedWhileAnIndexListIsOpenIsFiled()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "DVImport.Tests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        Dim files As String() = {"memo1101.txt", "memo1102.txt", "memo1103.txt"}.Select(Function(n) Path.Combine(dir, n)).ToArray
        For Each p As String In files : File.WriteAllText(p, p) : Next
        Using c As New SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
            c.Open()
            ' Both properties are TEXT typed with no PROPERTYVALUE rows, so the cleanup has no
            ' list values to remove.
            SqlServerFixture.Exec(c, "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PP1100','Subject','TEXT'),('PP1101','Kind','TEXT')")
            SqlServerFixture.Exec(c, "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,ORDERNO,SEQUENCE) VALUES ('PR0001','PP1100',2,2),('PR0001','PP1101',3,3)")
        End Using
        Try
            MainModule.Main(New String(0) {})
            Using bx As New Boxes
                bx.On(Of frmAddFileFolder)(Sub(f)
                                               Using b As New Boxes
                                                   b.On(Sub(ov As OpenVault.frmOpenvault) VaultUser.Pick(ov, {"Main", "Invoices"}))
                                                   GetType(frmAddFileFolder).GetMethod("cmdPath_ButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(f, {f.cmdPath, Nothing})
                                               End Using
                                               Boxes.Find(Of LookUpEdit)(f, "lkpProfile").EditValue = "PR0001"
                                               f.Activate()
                                               f.trvAdd.FocusedNode = f.trvAdd.FindNodeByFieldValue("PATH", files(0))
                                               Dim gv = f.PropProf.gvProfile
                                               gv.FocusedRowHandle = gv.LocateByValue("PROPERTYID", "PP1100")
                                               ' Gives the grid time to show the focused Subject
                                               ' row before its cell rectangle is measured.
                                               Wait(5)
                                               ' Takes the first DataGridView hosted inside
                                               ' gdProfile, which is where the clicks are posted.
                                               Dim d As DataGridView = f.PropProf.gdProfile.Controls.OfType(Of DataGridView)().First
                                               ' Finds the value column by its DataPropertyName and
                                               ' uses the focused row handle as the DataGridView
                                               ' row index to get the cell's visible rectangle.
                                               Dim r As System.Drawing.Rectangle = d.GetCellDisplayRectangle(d.Columns.Cast(Of DataGridViewColumn).First(Function(k) k.DataPropertyName = "PROPERTYVALUE").Index, gv.FocusedRowHandle, False)
                                               ' The click point is 5 pixels inside the cell, with
                                               ' y in the high 16 bits and x in the low 16. For
                                               ' example, r.X = 40 and r.Y = 20 give 25 << 16 Or 45
                                               ' = 1638445.
                                               Post(d, &H201, 1, (r.Y + 5) << 16 Or (r.X + 5)) : Post(d, &H202, 0, (r.Y + 5) << 16 Or (r.X + 5))
                                               Wait(3)
                                               ' The cell's text goes to the editor's inner
                                               ' MaskBox, where the posted space key is also aimed.
                                               Dim cell = CType(gv.ActiveEditor, TextEdit).MaskBox
                                               cell.SelectedText = "Budget"
                                               ' Key down and key up for the space are posted as
                                               ' real messages so the cell's own key handling runs.
                                               ' The space's character is what separates Budget and
                                               ' review.
                                               Post(cell, &H100, &H20, 0) : Post(cell, &H101, &H20, 0)
                                               Wait(3)
                                               cell.SelectedText = "review"
                                               Dim desc As TextBox = f.txtDesc.MaskBox
                                               ' Clicks 10 pixels in from the top left of the
                                               ' Description's inner box while the cell's list is
                                               ' still open.
                                               Post(desc, &H201, 1, 10 << 16 Or 10) : Post(desc, &H202, 0, 10 << 16 Or 10)
                                               Wait(3)
                                               ' Types into whatever TextBox actually took the
                                               ' focus. If none did, nothing is typed and the
                                               ' assertion fails.
                                               Dim box = TryCast(FocusedIn(f), TextBox)
                                               If box IsNot Nothing Then box.SelectedText = "First memo desc"
                                               Wait(1)
                                               f.trvAdd.FocusedNode = f.trvAdd.FindNodeByFieldValue("PATH", files(1))
                                               f.cmdImport.PerformClick()
                                           End Sub)
                Call New clsIPC().MessageParse("SENDTODVSB?" & String.Join("?", files))
            End Using
            ' Both the description and Subject's value must be stored for memo1101.txt, proving
            ' the list being open lost neither one.
            Assert.Equal("First memo desc|Budget review", CStr(SqlServerFixture.Scalar("SELECT C.FILEDESC + '|' + P.PROPERTYVALUE FROM CONTAINER C INNER JOIN FILEPROPERTIES P ON P.FILEID = C.FILEID AND P.PROPERTYID = 'PP1100' WHERE C.FILENAME = 'memo1101.txt'")))
        Finally
            ' Clears CONTAINER and then the rows for both properties, so the db collection's later
            ' tests see the same data.
            SqlServerFixture.Scalar("DELETE FROM CONTAINER")
            SqlServerFixture.Scalar("DELETE FROM FILEPROPERTIES WHERE PROPERTYID IN ('PP1100','PP1101')")
            SqlServerFixture.Scalar("DELETE FROM PROFILEPROPERTIES WHERE PROPERTYID IN ('PP1100','PP1101')")
            SqlServerFixture.Scalar("DELETE FROM PROPERTIES WHERE PROPERTYID IN ('PP1100','PP1101')")
        End Try
    End Sub
End Class
