' Controls which configuration tabs, left-tree nodes and log-out link the server form shows, and
' handles stopping a service from the services grid. showtab_change and ShowTab change tab pages
' from index 1 upward, so the first page is never touched by them. showtab_change also finds each
' top-level tree node by comparing its first column text with resource strings, then applies the
' per-feature licence flags and the edition flags blnUltimate and blnEnterpriseEdition.
' btnStop_Click stops the service behind the focused grid row after a confirmation and writes that
' service's fixed grid row. It then calls showtab_change with a service tag so the visible tabs
' and tree follow the new state, and ends with service_status.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports System.DirectoryServices
Imports System.Management
Imports Microsoft.Win32
Imports System.Security
Imports System.IO.Path
Imports DevExpress.XtraEditors
Imports System.Drawing
Imports TaskScheduler
Imports DevExpress.XtraEditors.DXErrorProvider
Imports JalraVex.BackupBL
Imports JalraVex.RestoreBL
Imports DevExpress.XtraBars
Imports ChilkatDotNet48
Imports System.Security.Cryptography
Imports dvWFTransitionActions.clsWFTransitionActions

Partial Public Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm

#Region "TreeView Show Hide"
    ''' <summary>
    ''' With blnStatus True, every tab from index 1 is shown and the tree is shown subject to
    ''' licence flags. With False, rowhandle decides: SERVER and SQL reduce the form to a few pages
    ''' and nodes; OCR, MISC, ALERT and EMAIL open everything the edition and licence flags allow;
    ''' any other value hides all tabs and tree nodes. The same rowhandle strings are the Tag values
    ''' of the services grid rows used by btnStop_Click.
    ''' </summary>
    Public Sub showtab_change(ByVal blnStatus As Boolean, ByVal rowhandle As String)
        Try
            Dim Count As Integer, CountSubNodes As Integer
            If blnStatus Then
                ' The loop starts at 1, so tab page 0 keeps whatever visibility it already had.
                For Count = 1 To tcServer.TabPages.Count - 1
                    tcServer.TabPages(Count).PageVisible = True
                Next
                For Count = 0 To trvleft.Nodes.Count - 1
                    trvleft.Nodes(Count).Visible = True
                    'Hides the retention , Report , Export and Eforms when using an Un-Licensed Copy.
                    If trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node21 Then
                        trvleft.Nodes(Count).Visible = ShowRetetion
                    ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node32 Then
                        trvleft.Nodes(Count).Visible = ShowExport
                    ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node33 Then
                        trvleft.Nodes(Count).Visible = ShowReport
                    ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node35 Then
                        trvleft.Nodes(Count).Visible = ShowEmailCapture
                    ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node46 Then
                        trvleft.Nodes(Count).Visible = ShowEform
                    ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node36 Then
                        ' Node36 is always shown in the Ultimate or Enterprise edition; otherwise
                        ' it follows the same flag as the email-capture node.
                        trvleft.Nodes(Count).Visible = IIf(blnUltimate OrElse blnEnterpriseEdition, True, ShowEmailCapture)
                    ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node9_1 Then
                        trvleft.Nodes(Count).Visible = ShowAdvanceImport
                    ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node34 Then
                        trvleft.Nodes(Count).Visible = ShowExternalUser
                    ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node37 Then
                        trvleft.Nodes(Count).Visible = ShowWorkFlow
                    ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node46 Then
                        trvleft.Nodes(Count).Visible = ShowEform
                    ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node51 Then
                        trvleft.Nodes(Count).Visible = blnEnterpriseEdition
                    End If

                    'hide replication node
                    If trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node14 Then
                        ' Only the Node19 child is touched here. It is shown again after the
                        ' SERVER/SQL path, which hides every child of Node14 other than Node15 and
                        ' Node20. The remaining hidden children stay hidden, because nothing in
                        ' this branch resets them.
                        For CountSubNodes = 0 To trvleft.Nodes(Count).Nodes.Count - 1
                            If trvleft.Nodes(Count).Nodes(CountSubNodes).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node19 Then
                                trvleft.Nodes(Count).Nodes(CountSubNodes).Visible = True
                            End If
                        Next
                    End If

                Next
                ' The log-out link is visible only in this mode; the restricted branch hides it.
                hlnkLogOut.Visible = True
            Else
                For Count = 1 To tcServer.TabPages.Count - 1
                    ' Example: for rowhandle "SQL", a page whose Tag is "RESTORE" stays visible
                    ' and a page tagged with anything else is hidden. In this case ToString is
                    ' called on the Tag of every page from index 1, so each of those pages needs a
                    ' Tag set.
                    If rowhandle = "SERVER" Or rowhandle = "SQL" Then
                        If tcServer.TabPages.Item(Count).Tag.ToString = "SERVICE" Or tcServer.TabPages.Item(Count).Tag.ToString = "RESTORE" Or tcServer.TabPages.Item(Count).Tag.ToString = "REPOSITORY" Then
                            tcServer.TabPages(Count).PageVisible = True
                        Else
                            tcServer.TabPages(Count).PageVisible = False
                        End If
                    ElseIf rowhandle = "OCR" Or rowhandle = "MISC" Or rowhandle = "ALERT" Or rowhandle = "EMAIL" Then
                        ' The other four service tags show every page from index 1, with no tag
                        ' filtering.
                        tcServer.TabPages(Count).PageVisible = True
                    Else
                        tcServer.TabPages(Count).PageVisible = False
                    End If
                Next
                '...........Tree 
                For Count = 0 To trvleft.Nodes.Count - 1
                    ' For SERVER or SQL, only the Node1 and Node14 top-level nodes stay visible,
                    ' and inside Node14 only the Node15 and Node20 children.
                    If rowhandle = "SERVER" Or rowhandle = "SQL" Then
                        If trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node1 Or trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node14 Then
                            trvleft.Nodes(Count).Visible = True
                            If trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node14 Then
                                For CountSubNodes = 0 To trvleft.Nodes(Count).Nodes.Count - 1
                                    If trvleft.Nodes(Count).Nodes(CountSubNodes).Item(0).ToString = My.Resources.frmServer_trvLeft_Node15 Or trvleft.Nodes(Count).Nodes(CountSubNodes).Item(0).ToString = My.Resources.frmServer_trvLeft_Node20 Then
                                        trvleft.Nodes(Count).Nodes(CountSubNodes).Visible = True
                                    Else
                                        trvleft.Nodes(Count).Nodes(CountSubNodes).Visible = False
                                    End If
                                Next CountSubNodes
                            End If
                        Else
                            trvleft.Nodes(Count).Visible = False
                        End If
                    ElseIf rowhandle = "OCR" Or rowhandle = "MISC" Or rowhandle = "ALERT" Or rowhandle = "EMAIL" Then
                        ' Ultimate shows every top-level node without consulting any licence flag.
                        If blnUltimate Then
                            trvleft.Nodes(Count).Visible = True
                        ElseIf Not blnEnterpriseEdition Then
                            ' Neither edition flag is set here. Node37 is hidden outright, listed
                            ' nodes follow their licence flags, and any unlisted node is shown.
                            If trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node21 Then
                                trvleft.Nodes(Count).Visible = ShowRetetion
                            ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node32 Then
                                trvleft.Nodes(Count).Visible = ShowExport
                            ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node33 Then
                                trvleft.Nodes(Count).Visible = ShowReport
                            ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node46 Then
                                trvleft.Nodes(Count).Visible = ShowEform
                            ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node35 Then
                                trvleft.Nodes(Count).Visible = ShowEmailCapture
                            ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node36 Then
                                ' Both edition flags are False in this branch, so this always
                                ' evaluates to ShowEmailCapture.
                                trvleft.Nodes(Count).Visible = IIf(blnUltimate OrElse blnEnterpriseEdition, True, ShowEmailCapture)
                            ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node34 Then
                                trvleft.Nodes(Count).Visible = ShowExternalUser
                            ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node37 Then
                                trvleft.Nodes(Count).Visible = False
                            ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node9_1 Then
                                trvleft.Nodes(Count).Visible = ShowAdvanceImport
                            ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node51 Then
                                trvleft.Nodes(Count).Visible = blnEnterpriseEdition
                            Else
                                trvleft.Nodes(Count).Visible = True
                            End If
                        Else
                            ' Enterprise without Ultimate: the same gating, except that Node37 is
                            ' shown and Node51 falls to the final Else and is shown.
                            If trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node21 Then
                                trvleft.Nodes(Count).Visible = ShowRetetion
                            ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node32 Then
                                trvleft.Nodes(Count).Visible = ShowExport
                            ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node33 Then
                                trvleft.Nodes(Count).Visible = ShowReport
                            ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node46 Then
                                trvleft.Nodes(Count).Visible = ShowEform
                            ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node35 Then
                                trvleft.Nodes(Count).Visible = ShowEmailCapture
                            ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node36 Then
                                trvleft.Nodes(Count).Visible = IIf(blnUltimate OrElse blnEnterpriseEdition, True, ShowEmailCapture)
                            ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node34 Then
                                trvleft.Nodes(Count).Visible = ShowExternalUser
                            ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node37 Then
                                trvleft.Nodes(Count).Visible = True
                            ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node9_1 Then
                                trvleft.Nodes(Count).Visible = ShowAdvanceImport
                            Else
                                trvleft.Nodes(Count).Visible = True
                            End If
                        End If
                    Else
                        ' An unrecognised rowhandle hides every top-level node.
                        trvleft.Nodes(Count).Visible = False
                    End If

                    'Hides the retention , Report , Export and Eforms when using an Un-Licensed Copy.
                    If Not blnUltimate AndAlso Not blnEnterpriseEdition Then
                        If trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node21 Then
                            trvleft.Nodes(Count).Visible = ShowRetetion
                        ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node32 Then
                            trvleft.Nodes(Count).Visible = ShowExport
                        ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node33 Then
                            trvleft.Nodes(Count).Visible = ShowReport
                        ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node34 Then
                            trvleft.Nodes(Count).Visible = ShowExternalUser
                        ElseIf trvleft.Nodes(Count).Item(0).ToString() = My.Resources.frmServer_trvLeft_Node51 Then
                            trvleft.Nodes(Count).Visible = blnEnterpriseEdition
                        End If
                    End If

                Next
                ' The log-out link is hidden whenever the view is restricted.
                hlnkLogOut.Visible = False
            End If
        Catch ex As Exception
            ' An exception is logged and only shown when Show_Error is set. Any visibility changes
            ' made before the failure stay in place, so the form can be left half updated.
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' All-or-nothing variant: it toggles every tab page from index 1 together with the log-out
    ''' link and leaves the tree untouched.
    ''' </summary>
    Public Sub ShowTab(ByVal blnStatus As Boolean)
        Try
            If blnStatus Then
                For Count As Integer = 1 To tcServer.TabPages.Count - 1
                    tcServer.TabPages(Count).PageVisible = True
                Next
                hlnkLogOut.Visible = True
            Else
                For Count As Integer = 1 To tcServer.TabPages.Count - 1
                    tcServer.TabPages(Count).PageVisible = False
                Next
                hlnkLogOut.Visible = False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
#End Region
#Region "Functions"
    ''' <summary>
    ''' The focused row's Tag selects the service, but the grid row that gets updated is a fixed
    ''' index per tag: SERVER 0, OCR 1, MISC 2, ALERT 3, SQL 4, EMAIL 5. The grid rows must
    ''' therefore stay in that order.
    ''' </summary>
    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' A row that already shows the stopped status text returns at once, with no prompt and
            ' no refresh.
            If (gvServices.GetFocusedRowCellValue("Status").ToString = My.Resources.ServiceStatus_Stopped) Then
                Return
            End If
            Select Case gvServices.GetFocusedRowCellValue("Tag").ToString
                Case "SERVER"
                    If XtraMessageBox.Show(Message("SR12"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                        WaitCursor()
                        ' Only the file-server case passes False as the second argument to
                        ' Stop_Service; every other case passes True.
                        Stop_Service(MainModule.Service.FileServer, False)
                        ' The status text and both image cells are written directly after the stop
                        ' call, each case using the same image indices; service_status runs again
                        ' at the end.
                        gvServices.SetRowCellValue(0, "Status", My.Resources.ServiceStatus_Stopped)
                        gvServices.SetRowCellValue(0, "Start", ImageService.Images(6))
                        gvServices.SetRowCellValue(0, "Stopped", ImageService.Images(12))
                    Else
                        ' Declining the prompt returns before RefreshIcon, so nothing else on the
                        ' form changes.
                        Return
                    End If
                Case "OCR"
                    If XtraMessageBox.Show(Message("SR12"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                        WaitCursor()
                        Stop_Service(MainModule.Service.OCRService, True)
                        gvServices.SetRowCellValue(1, "Status", My.Resources.ServiceStatus_Stopped)
                        gvServices.SetRowCellValue(1, "Start", ImageService.Images(6))
                        gvServices.SetRowCellValue(1, "Stopped", ImageService.Images(12))
                    Else
                        Return
                    End If
                Case "MISC"
                    If XtraMessageBox.Show(Message("SR12"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                        WaitCursor()
                        Stop_Service(MainModule.Service.Misc_Service, True)
                        gvServices.SetRowCellValue(2, "Status", My.Resources.ServiceStatus_Stopped)
                        gvServices.SetRowCellValue(2, "Start", ImageService.Images(6))
                        gvServices.SetRowCellValue(2, "Stopped", ImageService.Images(12))
                    Else
                        Return
                    End If
                Case "ALERT"
                    If XtraMessageBox.Show(Message("SR12"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                        WaitCursor()
                        Stop_Service(MainModule.Service.DocsAlert, True)
                        gvServices.SetRowCellValue(3, "Status", My.Resources.ServiceStatus_Stopped)
                        gvServices.SetRowCellValue(3, "Start", ImageService.Images(6))
                        gvServices.SetRowCellValue(3, "Stopped", ImageService.Images(12))
                    Else
                        Return
                    End If
                Case "SQL"
                    ' When blnSQLhandleByUS is False, nothing is stopped and no prompt appears,
                    ' but control still reaches the refresh steps below. The SQL case also asks
                    ' with message SR1 instead of SR12.
                    If (blnSQLhandleByUS) Then
                        If XtraMessageBox.Show(Message("SR1"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            WaitCursor()
                            Stop_Service(MainModule.Service.SQL_Server, True)
                            gvServices.SetRowCellValue(4, "Status", My.Resources.ServiceStatus_Stopped)
                            gvServices.SetRowCellValue(4, "Start", ImageService.Images(6))
                            gvServices.SetRowCellValue(4, "Stopped", ImageService.Images(12))
                        Else
                            Return
                        End If
                    End If
                Case "EMAIL"
                    If XtraMessageBox.Show(Message("SR12"), strDVTitleServer, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                        WaitCursor()
                        Stop_Service(MainModule.Service.EmailCapture, True)
                        gvServices.SetRowCellValue(5, "Status", My.Resources.ServiceStatus_Stopped)
                        gvServices.SetRowCellValue(5, "Start", ImageService.Images(6))
                        gvServices.SetRowCellValue(5, "Stopped", ImageService.Images(12))
                    Else
                        Return
                    End If
                ' An unrecognised tag stops nothing but still runs the refresh steps.
                Case Else
            End Select
            RefreshIcon()
            ' In log-off mode the form is always reduced to the SERVER layout, whichever row was
            ' stopped.
            If strConnectMode = ConnMode.Logoff Then
                showtab_change(False, "SERVER")
            Else
                ' Or evaluates both chkServices calls. If either check returns False, the SERVER
                ' layout is used; for example, stopping the OCR row while the file-server check
                ' fails still leaves only the service, restore and repository tabs.
                If (chkServices("sqlservices") = False Or chkServices("fileserver") = False) Then
                    showtab_change(False, "SERVER")
                Else
                    ' Otherwise the focused row's tag drives the layout. After stopping OCR,
                    ' showtab_change(False, "OCR") shows every tab from index 1.
                    showtab_change(False, gvServices.GetFocusedRowCellValue("Tag").ToString)
                End If
            End If
            ' service_status runs after the layout has been chosen. An exception anywhere earlier
            ' in the handler skips both this call and DefaultCursorSB.
            service_status()
            DefaultCursorSB()
        Catch ex As Exception
            ' Errors are handled the same way as in showtab_change: logged, and shown only when
            ' Show_Error is set.
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
#End Region
End Class
