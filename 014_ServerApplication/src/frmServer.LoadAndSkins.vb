' Prepares the server's main window at startup and fills its theme picker from the installed
' DevExpress skins. The Load handler runs a long fixed sequence: it reads edition, version and
' registry name, hands the connection string and user id to the embedded controls, and builds the
' skin table. It then calls InitSkins, which uses GetSkinImage to draw a preview for each skin.
' Any exception in Load is logged (and shown when Show_Error is set), and the remaining setup
' steps are skipped. SessionEnd only records, in blnExit, that the Windows session is ending.
Imports System.IO.Compression
Imports System.Collections.Generic
Imports System.Object
Imports System.Data
Imports JalraVex.mainmodule
Imports GalbeRio
Imports RecordManagement
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports DevExpress.XtraTab
Imports DevExpress.XtraEditors
Imports System.Runtime.InteropServices
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Skins
Imports DevExpress.Utils
Imports DevExpress.Utils.Drawing
Imports dvListExportAs
Imports Chilkat
Partial Public Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Set to True by SessionEnd when Windows reports that the user session is ending.
    ''' </summary>
    Dim blnExit As Boolean
    Public frmRecords As RecordManagement.ClsRecordMgt

    Private Sub frmServer_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            LoadApplicationIcon(Me)
            Me.Text = strDVTitleLongServer
            AddHandler Microsoft.Win32.SystemEvents.SessionEnding, AddressOf SessionEnd
            ' Takes the horizontal DPI scale factor of this form and stores it in the shared
            ' scaleFactor.
            scaleFactor = MyBase.ScaleDPI.ScaleFactorHorz
            showNotifyIcon()
            If blnSilent = True Then
                Me.Visible = False
            End If
            btnLogout.Enabled = True
            ' In log-off mode the form starts hidden in the tray with only Exit usable; Nodes(1)
            ' assumes the left tree has at least two root nodes.
            If strConnectMode = ConnMode.Logoff Then
                dvpNotifyIcon.Visible = True
                dvpNotifyIcon.Text = My.Resources.DVSB_LogOff
                NotifyIconMenu()
                showtab_change(False, "SQL")
                selectTab("REPOSITORY")
                trvleft.Nodes(1).ExpandAll()
                Me.Visible = False
                btnLogout.Enabled = False
                btnExit.Enabled = True
            End If

            ' The export group box is shown only when ShowExport is False, while the export tab
            ' page simply follows ShowExport.
            If ShowExport = False Then
                gcExport.Visible = True
            Else
                gcExport.Visible = False
            End If


            If ShowExport = False Then
                tcExportTo.PageVisible = ShowExport
            Else
                tcExportTo.PageVisible = ShowExport
            End If
            chkExportXML.Visible = False
            ' Copies the connection string into the referenced module's shared field so its code
            ' reaches the same database.
            JalraVex.mainmodule.ConnectionString = MainModule.connectionString
            Dim strversion, strTitle, strRegName, strCompName As String
            ' OpenSubKey returns Nothing when the key is absent, so GetValue then throws and the
            ' outer Catch ends the whole load here.
            Using objKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server")
                strversion = CStr(objKey.GetValue("Version"))
            End Using
            If blnUltimate Then
                strTitle = "Melranex Ultimate Edition"
            ElseIf blnEnterpriseEdition Then
                strTitle = "Melranex Enterprise Edition"
            Else
                strTitle = "Melranex Small Business Edition"
            End If
            Try
                ' CreateSubKey opens the key or creates it; a failure to store the window handle
                ' is swallowed so loading continues.
                Using ObjReg = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Melranex\Server")
                    ObjReg.SetValue("DVHandle", Me.Handle)
                End Using
            Catch ex As Exception
            End Try

            ' The edition title and version fill the first two placeholders; the three double line
            ' breaks fill the remaining ones in the resource text.
            lblAbout.Text = String.Format(My.Resources.frmServer_lblAbout_Text, strTitle, strversion, vbNewLine & vbNewLine, vbNewLine & vbNewLine, vbNewLine & vbNewLine)


            Using objKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server")
                strRegName = CStr(objKey.GetValue("DVSBREG"))
            End Using
            ' blnDecrypt is cleared before decrypting and checked afterwards, so the company name
            ' is written only if it is still False after DecryptString returns.
            blnDecrypt = False
            strCompName = If(Not strRegName = "", DecryptString(strRegName, "", False), "")
            If Not blnDecrypt Then
                If strCompName <> "" Then
                    Try
                        ' Apostrophes are doubled so the name stays one SQL string literal; with
                        ' no WHERE clause every SETTING row gets the name.
                        objDB.cmdExecuteNonQuery("UPDATE SETTING SET COMPANYNAME='" & strCompName.Replace("'", "''") & "'", Nothing, Nothing, Nothing, Nothing)
                    Catch ex As Exception
                        WriteLogServer(ex.ToString)
                        If Show_Error Then
                            MessageBox.Show(ex.ToString)
                        End If
                    End Try
                End If
            End If

            lblServer.Text = System.Environment.MachineName
            ' Places the info picture just to the right of the machine name and 3 pixels higher.
            peInfo.Location = New Point(lblServer.Location.X + lblServer.Width, lblServer.Location.Y - 3)

            EmailAlert1.ConnectionString = ConnectionString
            EmailAlert1.ControlUseAt = EmailSetup.EmailSetup_AlertModule.UseAt.Server

            EmailSetup1.ConnectionString = ConnectionString
            EmailSetup1.ControlUseAt = EmailSetup.EmailSetup_AlertModule.UseAt.Server

            ' The module-level user id is set and the alert flags refreshed before either control
            ' loads its settings, so both read the same state.
            EmailSetup.EmailSetup_AlertModule.strUserId = strUserId
            EmailSetup.EmailSetup_AlertModule.RefreshEmailAlertFlags()

            EmailAlert1.LoadEmailAlertSettings()
            EmailSetup1.LoadEmailAlertSettings()

            ' The user controls of the Users/Groups and User Connections branches take the same
            ' connection; the login settings load as soon as theirs is set.
            AdConfigUserControl1.ConnectionString = ConnectionString
            DvUserLog.ControlUseAt = DVUser.DVUserModule.UseAt.Server
            DvUserLog.ConnectionString = ConnectionString
            DvLoginAttempts1.ControlUseAt = DVUser.DVUserModule.UseAt.Server
            DvLoginAttempts1.ConnectionString = ConnectionString


            ' Two columns for the long-path table, used elsewhere in the form.
            dtPathLong.Columns.Add("FILEFOLDER")
            dtPathLong.Columns.Add("FILEFOLDERPATH")
            ServiceControll()

            lblusercount.Text = userLoggedInCount()


            Dim col, col2 As DataColumn

            ' Defines the skin table here, so the empty-table branch in InitSkins is skipped on
            ' this path; the Object column holds the preview Bitmap.
            col = New DataColumn("SkinName", Type.GetType("System.String"))
            col2 = New DataColumn("SkinImg", Type.GetType("System.Object"))

            Dim col3 As New DataColumn("ActualSkinName", Type.GetType("System.String"))

            dtskin.Columns.AddRange(New DataColumn() {col, col2, col3})

            InitSkins()
            RefreshIcon()
            ' Without SQL handling here, the document-location group is hidden and the export
            ' group moves up into its place at (10,194).
            If Not blnSQLhandleByUS Then
                gcDocLoc.Visible = False
                gcExport.Location = New Point(10, 194)
                hypLnkBackupWarning.Visible = False
            Else
                Dim objBkWarning As Object
                Using objKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server")
                    objBkWarning = objKey.GetValue("bkWarning")
                End Using
                ' Late-bound comparison: a missing value (Nothing) compares equal to False, so the
                ' warning link is hidden then; otherwise it hides only when chkBackupWarning
                ' returns True.
                If objBkWarning = False Then
                    hypLnkBackupWarning.Visible = False
                Else
                    If chkBackupWarning() = True Then
                        hypLnkBackupWarning.Visible = False
                    End If
                End If
            End If
            frmRecords = New ClsRecordMgt(ClsRecordMgt.RecordMgtAccess.Following, strUserId)

            If blnUltimate Then
                dvpNotifyIcon.Text = My.Resources.Notify_Tooltip_Ult
            ElseIf blnEnterpriseEdition Then
                dvpNotifyIcon.Text = My.Resources.Notify_Tooltip_Ent
            Else
                dvpNotifyIcon.Text = My.Resources.Notify_Tooltip_SB
            End If
            txtAttachments.Text = ""


            CtlWFserver.ControlUseAt = 1
            ' The list fills when its connection is set, so it gets the check editor for its Valid
            ' column first.
            CtlWFserver.chk = chk
            CtlWFserver.ConnectionString = ConnectionString
            CtlWFserver.UserID = strUserId
            CtlWFserver.HtmlFileLocation = WFHtmlFileLocation

            ' The archive control gets its use mode and connection before the user id, in the same
            ' order as the workflow list.
            CtlArc.ControlUseAt = 1
            CtlArc.ConnectionString = ConnectionString
            CtlArc.UserID = strUserId

            ' Both date-range pairs default to the last seven days up to now.
            dtFrom.DateTime = Now.AddDays(-7)
            dtTo.DateTime = Now
            dtFrom1.DateTime = Now.AddDays(-7)
            dtTo1.DateTime = Now
            Dim glob As New [Global]
            ' A failed bundle unlock is only logged; loading still completes.
            Dim success As Boolean = glob.UnlockBundle("YOUR-CHILKAT-UNLOCK-CODE")
            If success <> True Then
                WriteLogServer(glob.LastErrorText)
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    Private Sub InitSkins()
        Try
            If dtskin.Columns.Count = 0 Then
                dtskin.Columns.Add("SkinImg", GetType(Image))
                dtskin.Columns.Add("SkinName", GetType(String))
                dtskin.Columns.Add("ActualSkinName", GetType(String))
            End If
            Dim btn As SimpleButton = New SimpleButton()
            Dim img As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit = New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit()
            ' One hidden button is re-skinned for each installed skin so GetSkinImage paints with
            ' that skin's painters.
            For Each skin As SkinContainer In DevExpress.Skins.SkinManager.Default.Skins
                btn.LookAndFeel.SetSkinStyle(skin.SkinName)
                Dim dr As DataRow = dtskin.NewRow()
                dr("ActualSkinName") = skin.SkinName
                dr("SkinImg") = GetSkinImage(btn, 32, 17, 2)
                ' Three skins get friendly names and are moved to the top; InsertAt counts
                ' positions among the rows present at that moment and appends when the index
                ' exceeds the row count, e.g. WXI arriving after five rows goes to index 0.
                If skin.SkinName.ToUpper(Cl_En) = "DEVEXPRESS STYLE" Then
                    dr("SkinName") = "Default Classic"
                    dtskin.Rows.InsertAt(dr, 2)
                ElseIf skin.SkinName.ToUpper(Cl_En) = "DEVEXPRESS DARK STYLE" Then
                    dr("SkinName") = "Default Dark Classic"
                    dtskin.Rows.InsertAt(dr, 1)
                ElseIf skin.SkinName.ToUpper(Cl_En) = "WXI" Then
                    dr("SkinName") = "Modern"
                    dtskin.Rows.InsertAt(dr, 0)
                Else
                    dr("SkinName") = skin.SkinName
                    dtskin.Rows.Add(dr)
                End If
            Next

            gdThemes.DataSource = dtskin
            ' The picture editor renders the stored Bitmap in the grid cell instead of text.
            gvThemes.Columns("SkinImg").ColumnEdit = img
            gvThemes.Columns("SkinImg").VisibleIndex = 0
            gvThemes.Columns("SkinName").VisibleIndex = 1
            gvThemes.Columns("ActualSkinName").Visible = False
            gvThemes.Columns("SkinImg").Width = 32
            gvThemes.Columns("SkinImg").AppearanceCell.BackColor = Color.Gainsboro
            gvThemes.Columns("SkinName").Width = 100

            ' The current skin name is mapped to the same display label as its row, so the popup
            ' shows the friendly name.
            If strskinname.ToUpper(Cl_En) = "DEVEXPRESS STYLE" Then
                popUpConThemes.EditValue = "Default Classic"
            ElseIf strskinname.ToUpper(Cl_En) = "DEVEXPRESS DARK STYLE" Then
                popUpConThemes.EditValue = "Default Dark Classic"
            ElseIf strskinname.ToUpper(Cl_En) = "WXI" Then
                popUpConThemes.EditValue = "Modern"
            Else
                popUpConThemes.EditValue = strskinname
            End If


        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Paints a skin preview: the group panel background and border fill the full bitmap, then a
    ''' button is drawn inset by indent on every side; with 32, 17, 2 the button rectangle is (2, 2,
    ''' 28, 13). Returns Nothing on failure, which leaves that row without an image.
    ''' </summary>
    Private Function GetSkinImage(button As SimpleButton, width As Integer, height As Integer, indent As Integer) As Bitmap
        Try
            Dim bmp As Bitmap = New Bitmap(width, height)
            Using g As Graphics = Graphics.FromImage(bmp)
                Dim args As DevExpress.Utils.Drawing.StyleObjectInfoArgs = New DevExpress.Utils.Drawing.StyleObjectInfoArgs(New DevExpress.Utils.Drawing.GraphicsCache(g))
                args.Bounds = New Rectangle(0, 0, width, height)
                button.LookAndFeel.Painter.GroupPanel.DrawObject(args)
                button.LookAndFeel.Painter.Border.DrawObject(args)
                args.Bounds = New Rectangle(indent, indent, width - indent * 2, height - indent * 2)
                button.LookAndFeel.Painter.Button.DrawObject(args)
            End Using
            Return bmp
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then
                MessageBox.Show(ex.ToString)
            End If
            Return Nothing
        End Try
    End Function
    Public Sub AssignButtonImage()
        Try

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Attached to SystemEvents.SessionEnding in the Load handler.
    ''' </summary>
    Public Sub SessionEnd(ByVal sender As Object, ByVal e As Microsoft.Win32.SessionEndingEventArgs)
        Try
            blnExit = True
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

End Class
