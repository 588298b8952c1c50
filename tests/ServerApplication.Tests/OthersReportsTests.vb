Imports System.Reflection
Imports DevExpress.XtraEditors
Imports Server_Application

' The Others tab's automatic stamp and the Reports tab's Export to, each reached from the main window's tree.
<Collection("db")>
Public Class OthersReportsTests
    Public Sub New(fx As SqlServerFixture)
        Connect(fx)
        GalbeRio.ModMain.show_error = False
    End Sub

    ' The Others panel scrolls down to the stamp group with its Save link; the stamp saved through it is read back by a new window,
    ' as after a restart.
    <Fact>
    Public Sub StampSavedThroughItsLinkIsReadBackByANewWindow()
        SqlServerFixture.Scalar("DELETE FROM SERVERSETTINGS WHERE TAGNAME IN ('ENABLEAUTOSTAMP','AUTOSTAMPIDFORMULA')")
        Dim f As frmServer = Open("frmServer_trvLeft_Node11")
        Dim panel As PanelControl = Boxes.Find(Of PanelControl)(f, "chkStartupLogin")
        Dim stamp As GroupControl = Boxes.Find(Of GroupControl)(f, "grpAutoDocStamp")
        panel.ScrollControlIntoView(stamp)
        Assert.True(panel.ClientRectangle.Contains(stamp.Bounds))
        Dim save As HyperLinkEdit = Boxes.Find(Of HyperLinkEdit)(stamp, "btnStampSave")
        Boxes.Find(Of CheckEdit)(f, "chkAutoDocStamp").Checked = True
        Boxes.Find(Of TextEdit)(f, "txtAutomaticStamp").Text = "Filed by Melranex"
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(save, {EventArgs.Empty})
        f.Dispose()
        Dim again As frmServer = Open("frmServer_trvLeft_Node11")
        Assert.True(Boxes.Find(Of CheckEdit)(again, "chkAutoDocStamp").Checked)
        Assert.Equal("Filed by Melranex", Boxes.Find(Of TextEdit)(again, "txtAutomaticStamp").Text)
        again.Dispose()
    End Sub

    ' Export to, which exports the report grid, is shown on the Reports tab beside that grid.
    <Fact>
    Public Sub ExportToIsShownOnTheReportsTab()
        Dim f As frmServer = Open("frmServer_trvLeft_Node33")
        Dim export As SimpleButton = Boxes.Find(Of SimpleButton)(f, "btnExportTo")
        Assert.True(export.Visible)
        Assert.Same(Boxes.Find(Of DevExpress.XtraGrid.GridControl)(f, "grdReport").Parent, export.Parent)
        f.Dispose()
    End Sub
End Class
