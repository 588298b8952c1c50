Imports System.Reflection
Imports DevExpress.XtraEditors
Imports DVImport

''' <summary>
''' The import dialog's user/group index (Owner) of the profile: its lookup, whose first row is blank (no picture),
''' opens in the index grid and its pick is filed with the document.
''' </summary>
<Collection("db")>
Public Class OwnerLookupTests
    Public Sub New(fx As SqlServerFixture)
        MainModule.Main(New String(0) {})
    End Sub

    Private Shared Sub Wait(ByVal ticks As Integer)
        For i As Integer = 1 To ticks
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Next
    End Sub

    ' A key as the keyboard sends it, to the control that has the focus.
    Private Shared Sub Press(ByVal key As Keys)
        Dim target As Control = Application.OpenForms.Cast(Of Form).Select(Function(f) FocusedIn(f)).FirstOrDefault(Function(c) c IsNot Nothing)
        For Each m As String In {"OnKeyDown", "OnKeyUp"}
            GetType(Control).GetMethod(m, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {New KeyEventArgs(key)})
        Next
        Wait(1)
    End Sub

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
        Dim errors As New List(Of Exception), owner As Object = Nothing
        Dim onError As Threading.ThreadExceptionEventHandler = Sub(s, e) errors.Add(e.Exception)
        Using c As New SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
            c.Open()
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
                                               gv.FocusedRowHandle = gv.LocateByValue("PROPERTYID", "PP0098")
                                               gv.FocusedColumn = gv.Columns("PROPERTYVALUE")
                                               f.Activate()
                                               f.PropProf.gdProfile.Focus()
                                               gv.ShowEditor()
                                               Wait(3)
                                               CType(gv.ActiveEditor, GridLookUpEdit).ShowPopup()
                                               Wait(3)
                                               Press(Keys.Down)
                                               Press(Keys.Enter)
                                               f.cmdImport.Focus()
                                               f.cmdImport.PerformClick()
                                           End Sub)
                Call New clsIPC().MessageParse("SENDTODVSB?" & a)
            End Using
            owner = SqlServerFixture.Scalar("SELECT MAX(PROPERTYVALUE) FROM FILEPROPERTIES WHERE PROPERTYID='PP0098' AND FILEID IN (SELECT FILEID FROM CONTAINER WHERE FILENAME=@p0)", Path.GetFileName(a))
        Finally
            RemoveHandler Application.ThreadException, onError
            Using c As New SqlClient.SqlConnection(SqlServerFixture.ConnectionString)
                c.Open()
                For Each sql As String In {"DELETE FROM FILEPROPERTIES WHERE FILEID IN (SELECT FILEID FROM CONTAINER WHERE FILENAME=@p0)", "DELETE FROM CONTAINER WHERE FILENAME=@p0",
                                           "DELETE FROM PROFILEPROPERTIES WHERE PROPERTYID='PP0098'", "DELETE FROM PROPERTIES WHERE PROPERTYID='PP0098'"}
                    SqlServerFixture.Exec(c, sql, Path.GetFileName(a))
                Next
            End Using
        End Try
        Assert.Empty(errors)
        Assert.Equal("UR0001", owner)
    End Sub
End Class
