Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports Server_Application

' The Services tab's own buttons of a service's row, clicked as a user clicks them: the alert service (002) runs under
' mono-service through the service-controller stand-in.
<Collection("db")>
Public Class ServiceRowTests
    Private Shared ReadOnly LockFile As String = Path.Combine(Path.GetTempPath(), "melranex-services", "MelranexAlerts.lock")

    Public Sub New(fx As SqlServerFixture)
        Connect(fx)
        GalbeRio.ModMain.show_error = False
    End Sub

    Private Shared Function Runs() As Boolean
        Dim pid As Integer
        Return File.Exists(LockFile) AndAlso Integer.TryParse(File.ReadAllText(LockFile).Trim, pid) AndAlso Directory.Exists("/proc/" & pid)
    End Function

    Private Shared Function Status(ByVal name As String) As String
        Return New Resources.ResourceManager("Server_Application.Resources", GetType(frmServer).Assembly).GetString(name)
    End Function

    <Fact>
    Public Sub RowStopThenStartActsOnItsServiceAndTheGridShowsIt()
        Dim f As New frmServer
        f.Show()
        Dim gd As GridControl = Boxes.Find(Of GridControl)(f, "gcServices")
        Dim gv As GridView = CType(gd.MainView, GridView)
        Dim row As Integer = Rows(gv, "Tag").IndexOf("ALERT")
        Try
            ClickCell(gd, row, "Start")
            Assert.True(Runs())
            Using b As New Boxes(DialogResult.Yes)
                ClickCell(gd, row, "Stopped")
            End Using
            Assert.False(Runs())
            Assert.Equal(Status("ServiceStatus_Stopped"), CStr(gv.GetRowCellValue(row, "Status")))
            ClickCell(gd, row, "Start")
            Assert.True(Runs())
            Assert.Equal(Status("ServiceStatus_Running"), CStr(gv.GetRowCellValue(row, "Status")))
        Finally
            If Runs() Then Process.Start("kill", File.ReadAllText(LockFile).Trim).WaitForExit()
            f.Dispose()
        End Try
    End Sub

    ' The alert service started from outside the window (as the README starts it) while another tab is open: opening the
    ' Services tab shows it running, and each row the account its service runs under.
    <Fact>
    Public Sub OpeningTheServicesTabShowsTheStatesAndAccounts()
        Dim f As New frmServer
        f.Show()
        Dim tc As DevExpress.XtraTab.XtraTabControl = Boxes.Find(Of DevExpress.XtraTab.XtraTabControl)(f, "tcServer")
        Dim gv As GridView = CType(Boxes.Find(Of GridControl)(f, "gcServices").MainView, GridView)
        Dim row As Integer = Rows(gv, "Tag").IndexOf("ALERT")
        Try
            tc.SelectedTabPageIndex = 1
            Using sc As New ServiceProcess.ServiceController("MelranexAlerts")
                sc.Start()
            End Using
            tc.SelectedTabPageIndex = 0
            Assert.Equal(Status("ServiceStatus_Running"), CStr(gv.GetRowCellValue(row, "Status")))
            Assert.Equal(".\" & Environment.UserName, CStr(gv.GetRowCellValue(row, "Logon As*")))
        Finally
            If Runs() Then Process.Start("kill", File.ReadAllText(LockFile).Trim).WaitForExit()
            f.Dispose()
        End Try
    End Sub

    ' Change logon of a running service to LocalSystem, which the service manager refuses (ER21): the service stopped for
    ' the change is started again.
    <Fact>
    Public Sub ARefusedLogonChangeStartsTheServiceAgain()
        Dim f As New frmServer
        f.Show()
        Dim gd As GridControl = Boxes.Find(Of GridControl)(f, "gcServices")
        Dim row As Integer = Rows(CType(gd.MainView, GridView), "Tag").IndexOf("ALERT")
        Try
            ClickCell(gd, row, "Start")
            Assert.True(Runs())
            Using b As New Boxes
                b.On(Of frmSrvChangeLogon)(Sub(d)
                                              Boxes.Find(Of DevExpress.XtraEditors.RadioGroup)(d, "rgLocalAccount").SelectedIndex = 0
                                              Boxes.Find(Of DevExpress.XtraEditors.SimpleButton)(d, "btnOK").PerformClick()
                                          End Sub)
                ClickCell(gd, row, "Change")
                Assert.Contains(b.Texts, Function(t) t.StartsWith(CStr(MainModule.GetMethod("Message").Invoke(Nothing, {"ER21"}))))
            End Using
            Assert.True(Runs())
        Finally
            If Runs() Then Process.Start("kill", File.ReadAllText(LockFile).Trim).WaitForExit()
            f.Dispose()
        End Try
    End Sub
End Class
