' Drives the import dialog through a cell edit that Escape abandons, then checks in the database
' that the cell's default index value, not the typed text, was filed. The handler given to bx.On
' works the dialog: it picks the destination through the vault dialog and sets the profile. It
' then clicks into the Reference cell with window messages, types into the cell's editor and sends
' Escape. In a deferred step it records the dialog's result and clicks Import.
Imports System.Reflection
Imports DevExpress.XtraEditors
Imports DVImport

' Escape in an index cell of the import dialog being edited.
<Collection("db")>
Public Class IndexCellEscapeTests
    ' A file, destination Invoices (profile General, its text index Reference, REF-1 by default): a click into Reference's
    ' cell, "Budget" typed, Escape: the dialog stays open, and Import files the file with REF-1.
    <Fact>
    Public Sub EscapeInAnIndexCellCancelsThatCellOnly()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "DVImport.Tests", Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(dir)
        ' kept starts as Abort, so the assertion on None fails unless the deferred step actually
        ' read the dialog's result.
        Dim file As String = Path.Combine(dir, "memo1031.txt"), kept As DialogResult = DialogResult.Abort
        IO.File.WriteAllText(file, "memo")
        MainModule.Main(New String(0) {})
        Using bx As New Boxes
            bx.On(Of frmAddFileFolder)(Sub(f)
                                           Using b As New Boxes
                                               b.On(Sub(ov As OpenVault.frmOpenvault) VaultUser.Pick(ov, {"Main", "Invoices"}))
                                               GetType(frmAddFileFolder).GetMethod("cmdPath_ButtonClick", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(f, {f.cmdPath, Nothing})
                                           End Using
                                           Boxes.Find(Of LookUpEdit)(f, "lkpProfile").EditValue = "PR0001"
                                           f.Activate()
                                           Dim gv = f.PropProf.gvProfile
                                           gv.FocusedRowHandle = gv.LocateByValue("PROPERTYID", "PP0001")
                                           Dim d As DataGridView = f.PropProf.gdProfile.Controls.OfType(Of DataGridView)().First
                                           ' The focused row handle serves as the DataGridView row
                                           ' index, and the column is found by its
                                           ' DataPropertyName PROPERTYVALUE.
                                           Dim r As System.Drawing.Rectangle = d.GetCellDisplayRectangle(d.Columns.Cast(Of DataGridViewColumn).First(Function(k) k.DataPropertyName = "PROPERTYVALUE").Index, gv.FocusedRowHandle, False)
                                           ' Left button down, then up, 5 pixels inside the cell's
                                           ' top-left corner, with Y packed in the high word and X
                                           ' in the low word: a cell at (120, 40) gives 45 << 16
                                           ' Or 125.
                                           Post(d, &H201, 1, (r.Y + 5) << 16 Or (r.X + 5)) : Post(d, &H202, 0, (r.Y + 5) << 16 Or (r.X + 5))
                                           Dim cell As TextBox = CType(gv.ActiveEditor, TextEdit).MaskBox
                                           cell.SelectedText = "Budget"
                                           ' Escape's key-down goes to the cell's text box and its
                                           ' key-up to the DataGridView.
                                           Post(cell, &H100, Keys.Escape, 0) : Post(d, &H101, Keys.Escape, 0)
                                           Later(Sub()
                                                     kept = f.DialogResult
                                                     f.cmdImport.PerformClick()
                                                 End Sub)
                                       End Sub)
            Call New clsIPC().MessageParse("SENDTODVSB?" & file)
        End Using
        ' Read before CONTAINER is emptied; the join picks the Reference value (PP0001) filed for
        ' this file.
        Dim v As Object = SqlServerFixture.Scalar("SELECT P.PROPERTYVALUE FROM CONTAINER C INNER JOIN FILEPROPERTIES P ON P.FILEID = C.FILEID AND P.PROPERTYID = 'PP0001' WHERE C.FILENAME = 'memo1031.txt'")
        SqlServerFixture.Scalar("DELETE FROM CONTAINER")
        Assert.Equal(DialogResult.None, kept)
        Assert.Equal("REF-1", CStr(v))
    End Sub
End Class
