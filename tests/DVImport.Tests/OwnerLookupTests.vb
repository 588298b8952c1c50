' Runs the import dialog against profile PR0001 with extra index rows, drives its index grid with
' simulated keys and checks what is filed or left in the grid. Each test inserts its own
' PROPERTIES and PROFILEPROPERTIES rows and opens the dialog through clsIPC.MessageParse. It picks
' the Invoices destination and the profile, edits cells through Press and Wait, then either
' imports or cancels, and a Finally block deletes every row it added. Press finds the focused
' control with FocusedIn and raises its key events by reflection, and Wait pumps the message loop
' so the grid can react between keys.
Imports System.Reflection
Imports DevExpress.XtraEditors
Imports DVImport

''' <summary>
''' The import dialog's index grid: the user/group index (Owner) of the profile, whose lookup's first row is blank (no
''' picture), opens and its pick is filed with the document; a typed amount and list entry are filed.
''' </summary>
<Collection("db")>
Public Class OwnerLookupTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so MainModule.Main runs before every test; the
    ''' fixture argument is not used here.
    ''' </summary>
    Public Sub New(fx As SqlServerFixture)
        MainModule.Main(New String(0) {})
    End Sub

    ''' <summary>
    ''' Pumps pending messages and sleeps 100 ms per tick, so Wait(3) gives the UI three passes over
    ''' roughly 300 ms.
    ''' </summary>
    Private Shared Sub Wait(ByVal ticks As Integer)
        For i As Integer = 1 To ticks
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Next
    End Sub

    ' A key as the keyboard sends it, to the control that has the focus (a text box takes its character).
    Private Shared Sub Press(ByVal key As Keys, Optional ByVal ch As Char = Nothing)
        ' The first open form that holds a focused control supplies the target; FocusedIn searches
        ' each form depth first.
        Dim target As Control = Application.OpenForms.Cast(Of Form).Select(Function(f) FocusedIn(f)).FirstOrDefault(Function(c) c IsNot Nothing)
        ' The protected OnKeyDown, OnKeyPress and OnKeyUp are called by reflection, which raises
        ' the control's key events without a window message.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {New KeyEventArgs(key)})
        ' ch defaults to Nothing, the null character, so keys such as Down and Enter send no
        ' KeyPress.
        If ch <> Nothing Then
            Dim e As New KeyPressEventArgs(ch)
            GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {e})
            ' A text box gets the character only if no KeyPress handler marked it handled,
            ' inserted at the caret over any selection; other controls receive only the events.
            If Not e.Handled AndAlso TypeOf target Is TextBox Then CType(target, TextBox).SelectedText = ch
        End If
        GetType(Control).GetMethod("OnKeyUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {New KeyEventArgs(key)})
        Wait(1)
    End Sub

    ''' <summary>
    ''' Returns the control itself if it has the focus, else the first focused control found among
    ''' its children in order, else Nothing.
    ''' </summary>
    Private Shared Function FocusedIn(ByVal c As Control) As Control
        If c.Focused Then Return c
        For Each k As Control In c.Controls
            Dim r As Control = FocusedIn(k)
            If r IsNot Nothing Then Return r
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub TheOwnerLookupOpensAndTheEntryPickedIsFiled()
        Dim a As String = Path.Combine(Path.GetTempPath(), "owner-" & Guid.NewGuid.ToString("N") & ".txt")
        File.WriteAllText(a, "owner memo")
        ' owner stays Nothing unless the query after the import runs.
        Dim errors As New List(Of Exception), owner As Object = Nothing
        ' Exceptions raised on the UI thread reach Application.ThreadException instead of failing
        ' the test, so they are collected here and asserted empty at the end.
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(s, e) errors.Add(e.Exception)
        Using c As New SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
            c.Open()
            ' @p0 carries the DYNAMIC_TAGS value: three flags, each followed by ChrW(9824).
            SqlServerFixture.Exec(c, "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE,DYNAMIC_TAGS) VALUES ('PP0098','Owner','UserGroup',@p0)", "True" & ChrW(9824) & "True" & ChrW(9824) & "False" & ChrW(9824))
            SqlServerFixture.Exec(c, "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,ORDERNO,SEQUENCE) VALUES ('PR0001','PP0098',2,2)")
        End Using
        AddHandler Application.ThreadException, onError
        Try
            Using bx As New Boxes
                bx.On(Of frmAddFileFolder)(Sub(f)
                                               Using b As New Boxes
                                                   b.On(Of OpenVault.frmOpenvault)(Sub(ov) VaultUser.Pick(ov, "Main", "Invoices"))
                                                   GetType(frmAddFileFolder).GetMethod("cmdPath_ButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(f, {f.cmdPath, Nothing})
                                               End Using
                                               Boxes.Find(Of LookUpEdit)(f, "lkpProfile").EditValue = "PR0001"
                                               ' the Owner cell clicked, its list opened, the entry below the blank row picked (the first user)
                                               Dim gv = f.PropProf.gvProfile
                                               ' Focus moves to Owner's row and value column, and
                                               ' the grid control takes the focus so the editor
                                               ' that opens receives the keys Press sends.
                                               gv.FocusedRowHandle = gv.LocateByValue("PROPERTYID", "PP0098")
                                               gv.FocusedColumn = gv.Columns("PROPERTYVALUE")
                                               f.Activate()
                                               f.PropProf.gdProfile.Focus()
                                               gv.ShowEditor()
                                               Wait(3)
                                               ' The active editor is cast to a GridLookUpEdit for
                                               ' this UserGroup index and its popup opened
                                               ' directly; Down then Enter moves past the blank
                                               ' first row to the next entry, expected to be
                                               ' UR0001.
                                               CType(gv.ActiveEditor, GridLookUpEdit).ShowPopup()
                                               Wait(3)
                                               Press(Keys.Down)
                                               Press(Keys.Enter)
                                               ' Focus leaves the grid cell for Import before the
                                               ' click.
                                               f.cmdImport.Focus()
                                               f.cmdImport.PerformClick()
                                           End Sub)
                Call New clsIPC().MessageParse("SENDTODVSB?" & a)
            End Using
            ' MAX over this file's Owner rows returns a single value, read before the Finally
            ' deletes those rows.
            owner = SqlServerFixture.Scalar("SELECT MAX(PROPERTYVALUE) FROM FILEPROPERTIES WHERE PROPERTYID='PP0098' AND FILEID IN (SELECT FILEID FROM CONTAINER WHERE FILENAME=@p0)", Path.GetFileName(a))
        Finally
            RemoveHandler Application.ThreadException, onError
            Using c As New SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
                c.Open()
                ' Every statement gets the file name as @p0, including those that do not use it.
                For Each sql As String In {"DELETE FROM FILEPROPERTIES WHERE FILEID IN (SELECT FILEID FROM CONTAINER WHERE FILENAME=@p0)", "DELETE FROM CONTAINER WHERE FILENAME=@p0",
                                           "DELETE FROM PROFILEPROPERTIES WHERE PROPERTYID='PP0098'", "DELETE FROM PROPERTIES WHERE PROPERTYID='PP0098'"}
                    SqlServerFixture.Exec(c, sql, Path.GetFileName(a))
                Next
            End Using
        End Try
        ' Checked after cleanup, so the rows are deleted even when the UI raised errors.
        Assert.Empty(errors)
        Assert.Equal("UR0001", owner)
    End Sub

    ' Typed into the currency cell (Amount) and the list cell (Region), each ended with Enter: the amount is filed as
    ' typed, the list cell with the entry that begins with its typed text (N: North, not <Add New>).
    <Fact>
    Public Sub TypedAmountAndListEntryAreFiled()
        Dim a As String = Path.Combine(Path.GetTempPath(), "cells-" & Guid.NewGuid.ToString("N") & ".txt")
        File.WriteAllText(a, "cells memo")
        Dim values As New List(Of String)
        Using c As New SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
            c.Open()
            ' Amount uses the new numeric mask MK0096; Region is a static list whose entries are
            ' East and North, with ids 1 and 2.
            For Each sql As String In {"INSERT INTO MASK (MASKID,MASKNAME,MASKTYPE,EDITMASK,SAMPLE) VALUES ('MK0096','cur','NUMERIC_MASK','$#####0.00','C2#$#M6')",
                                       "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE,MASKID) VALUES ('PP0096','Amount','Numeric','MK0096'),('PP0095','Region','Static',NULL)",
                                       "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,ORDERNO,SEQUENCE) VALUES ('PR0001','PP0096',2,2),('PR0001','PP0095',3,3)",
                                       "INSERT INTO PROPERTYVALUE (PID,PROPERTYID,PROPERTYVALUE) VALUES (1,'PP0095','East'),(2,'PP0095','North')"}
                SqlServerFixture.Exec(c, sql)
            Next
        End Using
        Try
            Using bx As New Boxes
                bx.On(Of frmAddFileFolder)(Sub(f)
                                               Using b As New Boxes
                                                   b.On(Of OpenVault.frmOpenvault)(Sub(ov) VaultUser.Pick(ov, "Main", "Invoices"))
                                                   GetType(frmAddFileFolder).GetMethod("cmdPath_ButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(f, {f.cmdPath, Nothing})
                                               End Using
                                               Boxes.Find(Of LookUpEdit)(f, "lkpProfile").EditValue = "PR0001"
                                               Dim gv = f.PropProf.gvProfile
                                               ' Each pair is an index id and the text typed into
                                               ' its cell: 1250.50 into Amount, N into Region.
                                               For Each cell As String() In {({"PP0096", "1250.50"}), ({"PP0095", "N"})}
                                                   gv.FocusedRowHandle = gv.LocateByValue("PROPERTYID", cell(0))
                                                   gv.FocusedColumn = gv.Columns("PROPERTYVALUE")
                                                   f.Activate()
                                                   f.PropProf.gdProfile.Focus()
                                                   gv.ShowEditor()
                                                   Wait(3)
                                                   For Each ch As Char In cell(1)
                                                       ' Key codes come from the character: '.' maps to
                                                       ' OemPeriod, any other character to the code of its
                                                       ' upper case, so 'n' sends Keys.N and '1' sends
                                                       ' Keys.D1.
                                                       Press(If(ch = "."c, Keys.OemPeriod, CType(AscW(Char.ToUpper(ch)), Keys)), ch)
                                                   Next
                                                   ' Each cell is ended with Enter before the next one
                                                   ' is focused.
                                                   Press(Keys.Enter)
                                               Next
                                               f.cmdImport.Focus()
                                               f.cmdImport.PerformClick()
                                           End Sub)
                Call New clsIPC().MessageParse("SENDTODVSB?" & a)
            End Using
            ' Ordering by PROPERTYID descending puts PP0096 (Amount) before PP0095 (Region), the
            ' order of the expected array.
            Using c As New SqlClient.SqlConnection(SqlServerFixture.ConnectionString), cmd As New SqlClient.SqlCommand("SELECT PROPERTYVALUE FROM FILEPROPERTIES WHERE PROPERTYID IN ('PP0096','PP0095') AND FILEID IN (SELECT FILEID FROM CONTAINER WHERE FILENAME=@p0) ORDER BY PROPERTYID DESC", c)
                c.Open()
                cmd.Parameters.AddWithValue("@p0", Path.GetFileName(a))
                Using r = cmd.ExecuteReader()
                    While r.Read() : values.Add(r(0).ToString) : End While
                End Using
            End Using
        Finally
            Using c As New SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
                c.Open()
                For Each sql As String In {"DELETE FROM FILEPROPERTIES WHERE FILEID IN (SELECT FILEID FROM CONTAINER WHERE FILENAME=@p0)", "DELETE FROM CONTAINER WHERE FILENAME=@p0",
                                           "DELETE FROM PROFILEPROPERTIES WHERE PROPERTYID IN ('PP0096','PP0095')", "DELETE FROM PROPERTIES WHERE PROPERTYID IN ('PP0096','PP0095')",
                                           "DELETE FROM PROPERTYVALUE WHERE PROPERTYID='PP0095'", "DELETE FROM MASK WHERE MASKID='MK0096'"}
                    SqlServerFixture.Exec(c, sql, Path.GetFileName(a))
                Next
            End Using
        End Try
        ' North is expected because the typed N is matched to the entry that begins with it.
        Assert.Equal({"1250.50", "North"}, values)
    End Sub

    ' A date typed into a date cell above the last row and ended with Enter as the window's message loop hands the key on:
    ' the edit ends there, with the date in the cell.
    <Fact>
    Public Sub EnterEndsTheEditOfADateCellAboveTheLastRow()
        Dim a As String = Path.Combine(Path.GetTempPath(), "date-" & Guid.NewGuid.ToString("N") & ".txt")
        File.WriteAllText(a, "date memo")
        SqlServerFixture.Scalar("INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PP0094','Signed On','Date'),('PP0093','Vendor','Text')")
        SqlServerFixture.Scalar("INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID,ORDERNO,SEQUENCE) VALUES ('PR0001','PP0094',2,2),('PR0001','PP0093',3,3)")
        ' editing starts True and row at -1, so the assertions fail if the handler never reaches
        ' its checks.
        Dim editing As Boolean = True, row As Integer = -1, value As Object = Nothing
        Try
            Using bx As New Boxes(DialogResult.Yes)
                bx.On(Of frmAddFileFolder)(Sub(f)
                                               Using b As New Boxes
                                                   b.On(Of OpenVault.frmOpenvault)(Sub(ov) VaultUser.Pick(ov, "Main", "Invoices"))
                                                   GetType(frmAddFileFolder).GetMethod("cmdPath_ButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(f, {f.cmdPath, Nothing})
                                               End Using
                                               Boxes.Find(Of LookUpEdit)(f, "lkpProfile").EditValue = "PR0001"
                                               Dim gv = f.PropProf.gvProfile
                                               row = gv.LocateByValue("PROPERTYID", "PP0094")
                                               gv.FocusedRowHandle = row
                                               gv.FocusedColumn = gv.Columns("PROPERTYVALUE")
                                               f.Activate()
                                               f.PropProf.gdProfile.Focus()
                                               gv.ShowEditor()
                                               Wait(3)
                                               ' Slash is sent as Keys.Divide; digits map to their
                                               ' own key codes, since AscW("0"c) equals Keys.D0.
                                               For Each ch As Char In "01/02/2025"
                                                   Press(If(ch = "/"c, Keys.Divide, CType(AscW(ch), Keys)), ch)
                                               Next
                                               ' After typing, the focused control is the date
                                               ' cell's editor, found again across all open forms.
                                               Dim box As Control = Application.OpenForms.Cast(Of Form).Select(Function(w) FocusedIn(w)).First(Function(c) c IsNot Nothing)
                                               Dim m As System.Windows.Forms.Message = System.Windows.Forms.Message.Create(box.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero)
                                               ' PreProcessMessage returns True when Enter was
                                               ' handled on that path; only otherwise is Enter
                                               ' raised as ordinary key events through Press.
                                               If Not box.PreProcessMessage(m) Then Press(Keys.Enter)
                                               Wait(3)
                                               editing = gv.IsEditing
                                               ' row becomes the distance between the date row and
                                               ' the row focused after Enter; 0 means focus stayed
                                               ' on the date row rather than moving to the one
                                               ' below.
                                               row -= gv.FocusedRowHandle
                                               value = gv.GetRowCellValue(gv.FocusedRowHandle, "PROPERTYVALUE")
                                               ' Cancel closes the dialog without importing, so
                                               ' only the index rows need cleanup.
                                               f.cmdCancel.PerformClick()
                                           End Sub)
                Call New clsIPC().MessageParse("SENDTODVSB?" & a)
            End Using
        Finally
            SqlServerFixture.Scalar("DELETE FROM PROFILEPROPERTIES WHERE PROPERTYID IN ('PP0094','PP0093')")
            SqlServerFixture.Scalar("DELETE FROM PROPERTIES WHERE PROPERTYID IN ('PP0094','PP0093')")
        End Try
        Assert.False(editing)
        Assert.Equal(0, row)
        ' 01/02/2025 is expected as 2 January 2025, month first.
        Assert.Equal(New Date(2025, 1, 2), value)
    End Sub
End Class
