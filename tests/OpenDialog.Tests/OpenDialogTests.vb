' Drives clsOpenDialog's import form end to end over a throwaway folder tree, with no one at the
' screen. Each test builds the dialog and hands Show a list of steps. Show runs them one per timer
' tick inside the dialog's own modal loop, while a second timer records and dismisses every
' message box into boxes. Steps find controls by name and raise the list's protected On* handlers
' by reflection, and the assertions run once showOpenDialog has returned.
Imports System.Reflection
Imports OpenDialog

Public Class OpenDialogTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh GUID-named folder per test instance, since xUnit builds the class anew for each
    ''' test; Dispose removes it together with everything a test added.
    ''' </summary>
    Private ReadOnly dir As String = Path.Combine(Path.GetTempPath(), "od-" & Guid.NewGuid().ToString("N"))
    ''' <summary>
    ''' Texts of the message boxes seen during Show, in the order they appeared.
    ''' </summary>
    Private ReadOnly boxes As New List(Of String)

    Public Sub New()
        GalbeRio.ModMain.show_error = False
        ' The layout every test starts from: the folder sub, a.txt and b.pdf at the top, and c.txt
        ' inside sub. The listing assertions expect folders before files.
        Directory.CreateDirectory(Path.Combine(dir, "sub"))
        File.WriteAllText(Path.Combine(dir, "a.txt"), "a")
        File.WriteAllText(Path.Combine(dir, "b.pdf"), "b")
        File.WriteAllText(Path.Combine(dir, "sub", "c.txt"), "c")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(dir, True)
    End Sub

    <Fact>
    Public Sub PicksAFileInASubfolder()
        ' As 009's frmAddFileFolder.FillListFileFolder sets it up and reads it back.
        Dim dlg As New clsOpenDialog(dir)
        dlg.FilterPattern = "*.pdf|PDF|*.txt|Text"
        dlg.Multiselect = True
        dlg.Title = "Import"
        Dim seen As String() = Nothing
        ' Two steps on two ticks. The double-click opens sub, and the list is read only on the
        ' next tick, so by then it already shows sub's contents.
        Dim ofile = Show(dlg,
            Sub(f) Activate(f, "sub", "OnDoubleClick"),
            Sub(f)
                seen = Names(f)
                Activate(f, "c.txt", "OnClick")
                Ctl(Of Button)(f, "btnOk").PerformClick()
            End Sub)
        Assert.Equal({"c.txt"}, seen)
        Assert.Equal({Path.Combine(dir, "sub", "c.txt")}, ofile.Cast(Of String).ToArray)
        Assert.Equal(Path.Combine(dir, "sub"), dlg.strNewDefaultLoc)
        ofile.Clear()
    End Sub

    <Fact>
    Public Sub FiltersByTypeAndCancelReturnsNothing()
        Dim dlg As New clsOpenDialog(dir)
        dlg.FilterPattern = "*.*|Everything|*.pdf|PDF|*.txt|Text"
        Dim types As Object() = Nothing, all As String() = Nothing, txt As String() = Nothing
        Dim ofile = Show(dlg,
            Sub(f)
                Dim lk = Ctl(Of DevExpress.XtraEditors.LookUpEdit)(f, "lkupFileType")
                types = CType(lk.Properties.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) r(0)).ToArray
                all = Names(f)
                ' Setting EditValue refilters the list at once. Read right after, b.pdf is gone
                ' while the folder sub stays.
                lk.EditValue = "*.txt"
                txt = Names(f)
                Ctl(Of Button)(f, "btnCancel").PerformClick()
            End Sub)
        ' The caller's "*.*" pair is dropped; All Files comes once, last.
        Assert.Equal({"*.pdf", "*.txt", "*.*"}, types)
        Assert.Equal({"sub", "a.txt", "b.pdf"}, all)
        Assert.Equal({"sub", "a.txt"}, txt)
        ' Cancel yields Nothing rather than an empty list, and leaves the stored location unset.
        Assert.Null(ofile)
        Assert.Null(dlg.strNewDefaultLoc)
    End Sub

    <Fact>
    Public Sub NewFolderRefusesForbiddenAndDuplicateNames()
        Dim dlg As New clsOpenDialog(dir)
        Show(dlg,
            Sub(f)
                Ctl(Of Button)(f, "btnNew").PerformClick()
                Dim lv = Ctl(Of ListView)(f, "lvdrfl")
                ' Three names in one editing session: one with a forbidden character, one that
                ' differs from sub only in case, and one valid name. Only the last may create a
                ' folder, so the duplicate check ignores case.
                For Each name In {"a?b", "SUB", "Reports"}
                    ' Types the name into the list's label editor (a Mono internal) and presses Enter.
                    Dim ic = GetType(ListView).GetField("item_control", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(lv)
                    Dim tb = CType(ic.GetType().GetField("edit_text_box", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ic), TextBox)
                    tb.Text = name
                    Raise(tb, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                Next
                f.Close()
            End Sub)
        Assert.Equal(2, boxes.Count)
        Assert.StartsWith("\/:*?<>|"" are not allowed", boxes(0))
        Assert.Equal("Folder already exists. Please enter another name.", boxes(1))
        Assert.Equal({"Reports", "sub"}, Directory.GetDirectories(dir).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(n) n).ToArray)
    End Sub

    <Fact>
    Public Sub TypeFilterMatchesWholeExtensions()
        File.WriteAllText(Path.Combine(dir, "letter.doc"), "d")
        File.WriteAllText(Path.Combine(dir, "main.c"), "c")
        Dim dlg As New clsOpenDialog(dir)
        dlg.FilterPattern = "*.doc,*.rtf|Documents|*.txt|Text"
        Dim docs As String() = Nothing
        Show(dlg,
            Sub(f)
                Ctl(Of DevExpress.XtraEditors.LookUpEdit)(f, "lkupFileType").EditValue = "*.doc,*.rtf"
                docs = Names(f)
                Ctl(Of Button)(f, "btnCancel").PerformClick()
            End Sub)
        ' main.c is left out although c appears in doc, so an extension must match a pattern's
        ' extension whole. The folder stays listed under a type filter.
        Assert.Equal({"sub", "letter.doc"}, docs)
    End Sub

    <Fact>
    Public Sub NewFolderSkipsTakenDefaultNames()
        ' With New Folder and New Folder(2) taken, the name offered on the new-folder click must
        ' be New Folder(3).
        Directory.CreateDirectory(Path.Combine(dir, "New Folder"))
        Directory.CreateDirectory(Path.Combine(dir, "New Folder(2)"))
        Dim dlg As New clsOpenDialog(dir)
        Show(dlg,
            Sub(f)
                Ctl(Of Button)(f, "btnNew").PerformClick()
                ' Accepts the offered name with Enter in the list's label editor (a Mono internal).
                Dim lv = Ctl(Of ListView)(f, "lvdrfl")
                Dim ic = GetType(ListView).GetField("item_control", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(lv)
                Dim tb = CType(ic.GetType().GetField("edit_text_box", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(ic), TextBox)
                Raise(tb, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                f.Close()
            End Sub)
        Assert.Empty(boxes)
        ' An ordinal sort puts N (0x4E) before s (0x73), so the expected order does not depend on
        ' the culture.
        Assert.Equal({"New Folder", "New Folder(2)", "New Folder(3)", "sub"}, Directory.GetDirectories(dir).Select(Function(d) Path.GetFileName(d)).OrderBy(Function(n) n, StringComparer.Ordinal).ToArray)
    End Sub

    ' Shows the dialog; once it is up, runs each step on a timer tick while a second timer answers message boxes.
    ' Steps wait for Shown (Mono's shown_raised): Mono makes the form Visible before Load, and Load may pump ticks
    ' (GalbeRio.CreateZeroKBFile's DoEvents on a clean profile). A failing step closes the dialog and is rethrown.
    Private Function Show(dlg As clsOpenDialog, ParamArray steps As Action(Of Form)()) As ArrayList
        ' n counts the steps already run. err keeps a failing step's exception, so it can be
        ' thrown once the modal loop has ended.
        Dim n = 0, err As Exception = Nothing
        ' Both are Windows Forms timers, so their ticks run on the UI thread inside
        ' showOpenDialog's modal loop. The box timer fires every 50 ms against the steps' 100 ms.
        Dim t As New Timer With {.Interval = 100}, b As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Name = "frmImport" AndAlso x.Visible)
                               ' One step per tick, and none before the form has raised Shown,
                               ' which is read through Mono's private shown_raised flag.
                               If f Is Nothing OrElse n >= steps.Length OrElse Not CBool(GetType(Form).GetField("shown_raised", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)) Then Return
                               n += 1
                               Try
                                   steps(n - 1)(f)
                               Catch ex As Exception
                                   ' Closing the form ends the modal loop, so showOpenDialog
                                   ' returns instead of waiting for steps that will never run.
                                   err = ex : f.Close()
                               End Try
                           End Sub
        AddHandler b.Tick, Sub()
                               ' ToArray snapshots OpenForms first, since setting DialogResult
                               ' closes the box and changes the collection during the loop.
                               For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType().Name = "MessageBoxForm").ToArray
                                   boxes.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                                   f.DialogResult = DialogResult.OK
                               Next
                           End Sub
        t.Start() : b.Start()
        Show = dlg.showOpenDialog("")
        ' The timers stop before any rethrow, so they cannot fire into a later test.
        t.Stop() : b.Stop()
        If err IsNot Nothing Then Throw err
    End Function

    ' Selects the named list item and raises the list's click or double-click as the mouse does.
    Private Shared Sub Activate(f As Form, name As String, ev As String)
        Dim lv = Ctl(Of ListView)(f, "lvdrfl")
        For Each i As ListViewItem In lv.Items
            i.Selected = (i.Text = name)
        Next
        Raise(lv, ev, EventArgs.Empty)
    End Sub

    Private Shared Sub Raise(c As Control, method As String, e As EventArgs)
        ' The method is found by name and by e's exact type. KeyEventArgs selects
        ' OnKeyDown(KeyEventArgs), and EventArgs.Empty selects OnClick(EventArgs) or
        ' OnDoubleClick(EventArgs).
        c.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, {e.GetType()}, Nothing).Invoke(c, {e})
    End Sub

    Private Shared Function Names(f As Form) As String()
        Return Ctl(Of ListView)(f, "lvdrfl").Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray
    End Function

    Private Shared Function Ctl(Of T As Control)(f As Form, name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function
End Class
