Partial Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm

    Public Sub New(ByVal struid As String, ByVal strFlag As String, Optional ByVal strFileName As String = "", Optional ByVal blnMultiple As Boolean = False, Optional ByVal strFilter As String = "*.msg", Optional ByVal DefaultLocation As String = "DV", Optional ByVal blnAddinsAttmt As Boolean = False, Optional ByVal callFrom As OpenVaultCallFrom = OpenVaultCallFrom.Client)
        Dim strConn As String
        Dim strPwd As String
        Dim strDBName As String
        Dim strInstance As String
        Dim strServerName As String
        Try
            modOpenvault.IntCallFrom = CType(callFrom, modOpenvault.OpenVaultCallFrom)
            If modOpenvault.IntCallFrom = modOpenvault.OpenVaultCallFrom.Client OrElse modOpenvault.IntCallFrom = modOpenvault.OpenVaultCallFrom.Retention_Client Then
                Using regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", False)
                    strServerName = CStr(regKey.GetValue("Server"))
                    strInstance = CStr(regKey.GetValue("SQLInstanceName"))
                    strDBName = CStr(regKey.GetValue("DBName"))
                    strPwd = CStr(regKey.GetValue("DBpwd"))
                End Using
                strPwd = GalbeRio.ModMain.DecryptString(strPwd, "", False)
            ElseIf modOpenvault.IntCallFrom = modOpenvault.OpenVaultCallFrom.Server OrElse modOpenvault.IntCallFrom = modOpenvault.OpenVaultCallFrom.Retention_Server Then
                System.Net.Dns.GetHostName()
                Using regKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server")
                    strInstance = CStr(regKey.GetValue("SQLInstanceName"))
                    strDBName = CStr(regKey.GetValue("DBName"))
                    strPwd = CStr(regKey.GetValue("DVSBSa"))
                End Using
                strPwd = GalbeRio.ModMain.DecryptString(strPwd, "", False)
            End If
            strConn = GalbeRio.ModMain.GetSQLConnectionStringBuilder(strInstance, "DVSBSA", strPwd, strDBName, "True", "True", Nothing, Nothing, "True")
            modOpenvault.objDB = New DBOperation.clsSQLDBOperation(strConn)
            modOpenvault.strUserId = struid
            strOpenFor = strFlag
            Me.strFileName = strFileName
            Me.DefaultLocation = DefaultLocation
            Me.blnMultiple = blnMultiple
            strOutlookFilter = strFilter
            blnAddins_Att = blnAddinsAttmt
            InitializeComponent()
            If modOpenvault.IntCallFrom = modOpenvault.OpenVaultCallFrom.Server Then
                Me.Text = CStr(GalbeRio.ModMain.strDVTitleServer)
                btnNew.Visible = False
                btnCreateLink.Visible = False
                btnList.Location = btnNew.Location
                btnDetails.Location = btnCreateLink.Location
            ElseIf modOpenvault.IntCallFrom = modOpenvault.OpenVaultCallFrom.Client Then
                Me.Text = GalbeRio.ModMain.strDVTitleClient
                Me.Size = New Size(1100, 900)
            ElseIf modOpenvault.IntCallFrom = modOpenvault.OpenVaultCallFrom.Retention_Client Then
                Me.Text = My.Resources.Form_Retention_Title
            ElseIf modOpenvault.IntCallFrom = modOpenvault.OpenVaultCallFrom.Retention_Server Then
                Me.Text = My.Resources.Form_Retention_Title
                btnNew.Enabled = False
                btnCreateLink.Enabled = False
            End If
            JalraVex.mainmodule.ConnectionString = strConn
            modOpenvault.objUserDefaults = New JalraVex.MelranexUserSettings.UserSettings(modOpenvault.strUserId, JalraVex.MelranexUserSettings.UserSettings.UseAt.Client)
            Try
                winSize = modOpenvault.objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.OpenVaultWindowSize, Nothing).Split(",")
                If winSize(0) <> "" Then
                    If CDbl(winSize(4)) = 1 OrElse CDbl(winSize(0)) = 0 And CDbl(winSize(1)) = 0 Then
                        Me.Size = New Size(1044, 699)
                        Me.StartPosition = FormStartPosition.Manual
                        Dim ptLocation As New Point(CInt(winSize(2)), CInt(winSize(3)))
                        Dim intTotalWidth As Integer = 0
                        For intScreen As Integer = 0 To Screen.AllScreens.Length - 1
                            intTotalWidth = intTotalWidth + Screen.AllScreens(intScreen).Bounds.Width
                        Next
                        If ptLocation.X < 0 Then
                            ptLocation.X = 0
                        End If
                        If ptLocation.Y < 0 Then
                            ptLocation.Y = 0
                        End If
                        If ptLocation.X > intTotalWidth Then
                            ptLocation.X = 0
                        End If
                        If ptLocation.Y > Screen.PrimaryScreen.Bounds.Height Then
                            ptLocation.Y = 0
                        End If
                        opnlocation = ptLocation
                        Me.Location = ptLocation
                        Me.WindowState = FormWindowState.Maximized
                    Else
                        Me.WindowState = FormWindowState.Normal
                        If CDbl(winSize(0)) <= 50 OrElse CDbl(winSize(1)) <= 50 Then
                            Me.WindowState = FormWindowState.Maximized
                        Else
                            Me.Size = New Size(CInt(winSize(1)), CInt(winSize(0)))
                        End If
                        Dim ptLocation As New Point(CInt(winSize(2)), CInt(winSize(3)))
                        Dim intTotalWidth As Integer = 0
                        For intScreen As Integer = 0 To Screen.AllScreens.Length - 1
                            intTotalWidth = intTotalWidth + Screen.AllScreens(intScreen).Bounds.Width
                        Next
                        If ptLocation.X < 0 Then
                            ptLocation.X = 0
                        End If
                        If ptLocation.Y < 0 Then
                            ptLocation.Y = 0
                        End If
                        If ptLocation.X > intTotalWidth Then
                            ptLocation.X = 0
                        End If
                        If ptLocation.Y > Screen.PrimaryScreen.Bounds.Height Then
                            ptLocation.Y = 0
                        End If
                        Me.Location = ptLocation
                        opnlocation = ptLocation
                    End If
                Else
                    Me.WindowState = FormWindowState.Maximized
                End If
            Catch exWin As Exception
                Me.Location = New Point(0, 0)
                Me.WindowState = FormWindowState.Maximized
                GalbeRio.ModMain.WriteLog(exWin.ToString())
                If GalbeRio.ModMain.show_error Then
                    MessageBox.Show(exWin.ToString())
                End If
            End Try
        Catch ex As Exception
            If btnOk Is Nothing Then
                InitializeComponent()
            End If
            GalbeRio.ModMain.WriteLog(ex.ToString())
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString(), MsgBoxStyle.OkOnly)
            End If
        End Try
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Public WithEvents btnOk As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lvdrfl As System.Windows.Forms.ListView
    Friend WithEvents NavBarControl1 As DevExpress.XtraNavBar.NavBarControl
    Friend WithEvents navShortCut As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents lblType As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnUp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnList As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDetails As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents trvDir As DevExpress.XtraTreeList.TreeList
    Friend WithEvents btnNew As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lkupFileType As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents trvDrawCol As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents trvIdCol As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents trvName As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents trvDrid As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents imgcmbDir As DevExpress.XtraEditors.ImageComboBoxEdit
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents btnAdd As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents btnRemove As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popMenuShortcut As DevExpress.XtraBars.PopupMenu
End Class
