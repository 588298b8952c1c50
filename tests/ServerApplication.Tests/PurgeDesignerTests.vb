' Tests the purge dialog reached from the Others page and the placement of the workflow designer.
' Each purge test inserts one file created before the day chosen in the dialog and one created
' after it, purges with the question answered Yes, compares the boxes shown with the product's own
' texts fetched by tag, and checks that only the later file remains. The second purge test repeats
' the steps under de-DE and restores the thread's culture in Finally.
Imports DevExpress.XtraEditors
Imports Server_Application

' Others' Purge files dialog and the workflow tab's designer window, each reached from the main window's tree.
<Collection("db")>
Public Class PurgeDesignerTests
    Public Sub New(fx As SqlServerFixture)
        Connect(fx)
        ' The connection string of JalraVex.mainmodule is also pointed at the fixture's database
        ' before any form opens.
        JalraVex.mainmodule.ConnectionString = SqlServerFixture.ConnectionString
        GalbeRio.ModMain.show_error = False
    End Sub

    Private Shared Function Message(ByVal tag As String) As String
        ' Message is a shared method found by name and invoked without an instance, so expected
        ' texts follow the product's wording instead of copying it.
        Return CStr(MainModule.GetMethod("Message").Invoke(Nothing, {tag}))
    End Function

    <Fact>
    Public Sub FilesCreatedBeforeTheChosenDayArePurged()
        ' Deleting both ids first lets the insert run again after a failed run left its rows
        ' behind.
        SqlServerFixture.Scalar("DELETE FROM CONTAINER WHERE FILEID IN ('FL00000961','FL00000962'); INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,FILECREATEDDATE,DOCUMENTTYPE) VALUES ('FL00000961','old.pdf','FD00000961','2026-01-05','0'),('FL00000962','new.pdf','FD00000961','2026-03-05','0')")
        Dim f As frmServer = Open("frmServer_trvLeft_Node11")
        Using b As New Boxes(DialogResult.Yes)
            b.On(Of frmPurgeFiles)(Sub(d)
                                       Boxes.Find(Of DateEdit)(d, "dtEditFile").DateTime = New Date(2026, 2, 1)
                                       Click(d, "btnPurge")
                                   End Sub)
            Click(f, "btnFilePurge")
            ' Exactly two boxes are expected, in this order: the question with the day formatted
            ' into it, then PU4.
            Assert.Equal({String.Format(Message("GN23"), "02/01/2026"), Message("PU4")}, b.Texts)
        End Using
        ' Scalar returns the first row's file name; with old.pdf purged, new.pdf is the only row
        ' left of the two.
        Assert.Equal("new.pdf", CStr(SqlServerFixture.Scalar("SELECT FILENAME FROM CONTAINER WHERE FILEID IN ('FL00000961','FL00000962')")))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER WHERE FILEID='FL00000962'")
        f.Dispose()
    End Sub

    ' A server whose culture writes dates with dots: the day goes into the query and the question as 02/01/2026 all the same.
    <Fact>
    Public Sub FilesCreatedBeforeTheChosenDayArePurgedUnderAGermanCulture()
        SqlServerFixture.Scalar("DELETE FROM CONTAINER WHERE FILEID IN ('FL00000963','FL00000964'); INSERT INTO CONTAINER (FILEID,FILENAME,FOLDERID,FILECREATEDDATE,DOCUMENTTYPE) VALUES ('FL00000963','old.pdf','FD00000961','2026-01-05','0'),('FL00000964','new.pdf','FD00000961','2026-03-05','0')")
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        ' The culture is restored in Finally, so later tests on this thread run under the culture
        ' they started with.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Dim f As frmServer = Open("frmServer_trvLeft_Node11")
            Using b As New Boxes(DialogResult.Yes)
                b.On(Of frmPurgeFiles)(Sub(d)
                                           Boxes.Find(Of DateEdit)(d, "dtEditFile").DateTime = New Date(2026, 2, 1)
                                           Click(d, "btnPurge")
                                       End Sub)
                Click(f, "btnFilePurge")
                Assert.Equal({String.Format(Message("GN23"), "02/01/2026"), Message("PU4")}, b.Texts)
            End Using
            f.Dispose()
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal("new.pdf", CStr(SqlServerFixture.Scalar("SELECT FILENAME FROM CONTAINER WHERE FILEID IN ('FL00000963','FL00000964')")))
        SqlServerFixture.Scalar("DELETE FROM CONTAINER WHERE FILEID='FL00000964'")
    End Sub

    ' Shown without an owner, the designer still opens over the main window, not at the screen's top-left.
    <Fact>
    Public Sub WorkflowDesignerOpensOverTheMainWindow()
        Dim f As frmServer = Open("frmServer_trvLeft_Node37")
        Dim centre As System.Drawing.Point = Nothing
        ' This Boxes takes an action for any form shown, here the designer: its centre is recorded
        ' and it is closed so the click returns.
        Using b As New Boxes(Sub(d As Form)
                                 centre = New System.Drawing.Point(d.Left + d.Width \ 2, d.Top + d.Height \ 2)
                                 d.Close()
                             End Sub)
            Click(f, "btnDesign")
        End Using
        ' Centres are compared within 2 pixels to absorb integer halving: a main window at 100
        ' with width 801 has centre 500, as does a designer at 300 with width 401.
        Assert.InRange(centre.X, f.Left + f.Width \ 2 - 2, f.Left + f.Width \ 2 + 2)
        Assert.InRange(centre.Y, f.Top + f.Height \ 2 - 2, f.Top + f.Height \ 2 + 2)
        f.Dispose()
    End Sub
End Class
