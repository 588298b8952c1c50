' A ribbon form that shows one of two input panels at a time, opens a job-selection dialog
' modally, and on load licenses the imaging library, stores its window handle in the current
' user's registry, and applies the user's scroll-wheel preference to the viewer. Each handler
' shows any exception's full text in a message box.
Imports System.IO.Path
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Columns
Imports DevExpress.LookAndFeel
Imports GdPicture10
Imports Microsoft.Win32
Imports JalraVex
Imports SylaLin.MainModule


Public Class frmScanner
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm
    ''' <summary>
    ''' Created with the form and licensed in the Load handler before the viewer settings are
    ''' applied.
    ''' </summary>
    Private oGdPictureImaging As New GdPicture10.GdPictureImaging
    Private m_imageid As Integer

    ''' <summary>
    ''' Shows Panel2 and hides Panel1; the profile-based handler does the reverse, so one panel is
    ''' visible after either click.
    ''' </summary>
    Private Sub tbtnRgularfillng_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnRgularfillng.ItemClick
        Try
            Panel1.Visible = False
            Panel2.Visible = True
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub tbtnprofilebasedfilling_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnprofilebasedfilling.ItemClick
        Try
            Panel1.Visible = True
            Panel2.Visible = False

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub tbtnsinglefilescan_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnsinglefilescan.ItemClick
        Try
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub tbtnSelectJob_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnSelectJob.ItemClick
        Dim objfrmScanJobs As New frmScanJobs
        ' ShowDialog blocks until the dialog closes, so Dispose runs only afterwards; a modally
        ' shown form is not disposed when it closes.
        objfrmScanJobs.ShowDialog()
        objfrmScanJobs.Dispose()
    End Sub
    Private Sub btnOtherOptions_Click(sender As System.Object, e As System.EventArgs) Handles btnOtherOptions.Click
    End Sub

    Private Sub frmScanner_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)

            Dim manager As New GdPicture10.LicenseManager
            manager.RegisterKEY("YOUR-GDPICTURE-LICENSE-KEY")
            oGdPictureImaging.SetLicenseNumber("YOUR-GDPICTURE-LICENSE-KEY")
            ' OpenSubKey returns Nothing when this key is absent. The handle is then not stored,
            ' and the mouse-wheel preference below is still applied.
            Using registerKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", True)
                ' The key is opened writable so SetValue can store the value; reading Me.Handle
                ' creates the window handle if it does not exist yet.
                If registerKey IsNot Nothing Then registerKey.SetValue("SylaLinHandle", Me.Handle)
            End Using
            ' The stored setting is cast straight to the viewer's wheel-mode type; if the
            ' conversion fails, the Catch reports it and the viewer keeps its current mode.
            GdViewer1.MouseWheelMode = CType(objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty._SetScrollWheelPreference, Nothing), GdPicture10.ViewerMouseWheelMode)

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try

    End Sub
End Class
