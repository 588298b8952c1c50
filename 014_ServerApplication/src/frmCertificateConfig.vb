' Shows the active end-user certificates in a grid, lets the operator view one or revoke the
' checked ones, and gates the OK button on a certificate count check. fillgrid loads certificates
' with STATUS 0 except user UR0000, whose row instead supplies the signing key and certificate
' used by btnRevoke_Click. Revocation writes the key and certificates to files under DVCERTS, runs
' openssl ca -revoke once per checked row and marks that row STATUS 2. CertRevoked removes the
' temporary files when each process exits. After any revoke attempt the grid is reloaded and
' checkkeys decides whether OK is enabled, and btnOK_Click calls it again to choose the dialog
' result.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraBars
Imports GalbeRio
Imports DevExpress.Docs
Imports Microsoft.Win32
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraGrid
Imports DevExpress.XtraTreeList
Imports System.IO
Imports System.Text
Imports DevExpress.XtraEditors.Repository

Public Class frmCertificateConfig

    ''' <summary>
    ''' Process of the current openssl run, replaced for each checked row in btnRevoke_Click.
    ''' </summary>
    Dim p As Process
    ''' <summary>
    ''' In-place hyperlink editor bound to the CRT column by fillgrid; its Click opens the
    ''' certificate of the focused row.
    ''' </summary>
    Private WithEvents rephypDigCert As New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit

    Private Sub frmCertificateConfig_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            LoadApplicationIcon(Me)
            fillgrid()
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try

    End Sub

    Private Sub rephypDigCert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rephypDigCert.Click
        Try
            ' The sender is the in-place editor hosted inside the grid, so its Parent is the
            ' GridControl and the focused row of its main view is the row whose link was clicked.
            Dim hyp1 As DevExpress.XtraEditors.HyperLinkEdit = CType(sender, HyperLinkEdit)
            Dim gc As DevExpress.XtraGrid.GridControl = DirectCast(hyp1.Parent, GridControl)
            Dim v As ColumnView = DirectCast(gc.MainView, GridView)
            Dim crtbytes As Byte() = v.GetFocusedRowCellValue("CRTFILE")

            ' Builds a certificate from the stored CRTFILE bytes and shows it in the standard
            ' Windows certificate dialog; bytes that cannot be parsed throw and are logged.
            System.Security.Cryptography.X509Certificates.X509Certificate2UI.DisplayCertificate(New System.Security.Cryptography.X509Certificates.X509Certificate2(crtbytes))

        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try

    End Sub

    Private Sub fillgrid()

        Try

            ' Only active (STATUS 0) certificates joined to their user are listed, and the UR0000
            ' row is left out because btnRevoke_Click uses it as the issuing authority. STATUS and
            ' CRT are constant resource texts with single quotes doubled so they stay valid SQL
            ' literals; CRT becomes the link caption on every row.
            Dim dt As DataTable = objDB.cmdDataTable("SELECT CRID, C.USERID, U.USERNAME, CRTNO, EXPIRY, COMMONNAME, EMAIL_ADD, CASE WHEN STATUS =0 THEN '" + My.Resources.Digicert_Status1.Replace("'", "''") + "' END AS STATUS, CRTFILE, '" + My.Resources.Digicert_cert.Replace("'", "''") + "' AS CRT FROM CERTIFICATES C , USERMASTER U WHERE C.USERID=U.USERID AND STATUS=0 AND C.USERID<>'UR0000'")

            Dim col1 As DataColumn
            ' Unbound check column for choosing rows to revoke; each row starts as False so
            ' btnRevoke_Click never compares a DBNull.
            col1 = New DataColumn("SELECT", System.Type.GetType("System.Boolean"))
            dt.Columns.Add(col1)
            For Each dr As DataRow In dt.Rows
                dr(col1) = False
            Next

            gdCerts.DataSource = dt

            ' Columns are looked up by the query's aliases, so renaming a selected column breaks
            ' these lines.
            gvCerts.Columns("USERID").Visible = False
            gvCerts.Columns("CRID").Visible = False
            gvCerts.Columns("USERNAME").Caption = My.Resources.frmServer_gvUsers_Col_USERNAME_Cap
            gvCerts.Columns("USERNAME").Width = 80
            gvCerts.Columns("CRTNO").Visible = False
            gvCerts.Columns("EXPIRY").Caption = My.Resources.Digicert_expiry
            gvCerts.Columns("EXPIRY").Width = 80
            gvCerts.Columns("COMMONNAME").Caption = My.Resources.Digicert_commonname
            gvCerts.Columns("COMMONNAME").Width = 120
            gvCerts.Columns("EMAIL_ADD").Visible = False
            gvCerts.Columns("STATUS").Visible = False
            gvCerts.Columns("CRT").Caption = " "
            gvCerts.Columns("CRTFILE").Visible = False
            gvCerts.Columns("CRT").ColumnEdit = rephypDigCert
            gvCerts.Columns("SELECT").Caption = " "
            gvCerts.Columns("SELECT").VisibleIndex = 0
            gvCerts.Columns("SELECT").Width = 20

            ' Read-only, non-focusable columns leave only the check box and the link for the user
            ' to interact with.
            gvCerts.Columns("USERNAME").OptionsColumn.AllowEdit = False
            gvCerts.Columns("EXPIRY").OptionsColumn.AllowEdit = False
            gvCerts.Columns("COMMONNAME").OptionsColumn.AllowEdit = False
            gvCerts.Columns("EMAIL_ADD").OptionsColumn.AllowEdit = False

            gvCerts.Columns("USERNAME").OptionsColumn.AllowFocus = False
            gvCerts.Columns("EXPIRY").OptionsColumn.AllowFocus = False
            gvCerts.Columns("COMMONNAME").OptionsColumn.AllowFocus = False
            gvCerts.Columns("EMAIL_ADD").OptionsColumn.AllowFocus = False
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try

    End Sub

    Private Sub btnRevoke_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRevoke.Click
        Try
            ' Fetches the authority row (user UR0000, STATUS 0); if none exists nothing is
            ' revoked, and if several exist only the first is used.
            Dim dt As DataTable = objDB.cmdDataTable("SELECT CRID, USERID,CRTNO, CRTFILE,PFXFILE,PASSWORD,EXPIRY,COMMONNAME,EMAIL_ADD,DOTKEY FROM CERTIFICATES WHERE USERID='UR0000' AND STATUS=0 ")

            If dt.Rows.Count > 0 Then
                ' Iterates the grid's own DataTable, so the SELECT flags reflect what the user
                ' ticked.
                For Each dr As DataRow In CType(gdCerts.DataSource, DataTable).Rows
                    If dr("SELECT") = True Then

                        ' The authority key, the authority certificate and the user's certificate
                        ' are rewritten to fixed file names for every checked row, since openssl
                        ' reads them from disk.
                        Dim dotkey As Byte() = dt.Rows(0)("DOTKEY")
                        System.IO.File.WriteAllBytes(System.Windows.Forms.Application.StartupPath & "\DVCERTS\CoCA.key", dotkey)

                        Dim coca As Byte() = dt.Rows(0)("CRTFILE")

                        File.WriteAllBytes(System.Windows.Forms.Application.StartupPath & "\DVCERTS\CoCA.crt", coca)

                        Dim eucrt As Byte() = dr("CRTFILE")

                        File.WriteAllBytes(System.Windows.Forms.Application.StartupPath & "\DVCERTS\eu.crt", eucrt)

                        Dim crid As String = dr("CRID")


                        p = New Process()
                        p.EnableRaisingEvents = True

                        p.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                        p.StartInfo.FileName = """" & System.Windows.Forms.Application.StartupPath & "\DVCERTS\openssl.exe" & """"
                        ' With StartupPath C:\App this yields ca -keyfile
                        ' "C:\App\DVCERTS\CoCA.key" -cert ... -revoke "C:\App\DVCERTS\eu.crt"
                        ' -config "C:\App\DVCERTS\EndUserConfig.txt"; the quotes keep paths with
                        ' spaces intact.
                        p.StartInfo.Arguments = "ca -keyfile """ & System.Windows.Forms.Application.StartupPath & "\DVCERTS\CoCA.key"" -cert """ & System.Windows.Forms.Application.StartupPath & "\DVCERTS\CoCA.crt"" -revoke """ & System.Windows.Forms.Application.StartupPath & "\DVCERTS\eu.crt"" -config """ & System.Windows.Forms.Application.StartupPath & "\DVCERTS\EndUserConfig.txt"""

                        WriteLogServer("From Process: " & p.StartInfo.Arguments)

                        ' Stream redirection requires UseShellExecute to be False.
                        p.StartInfo.UseShellExecute = False
                        p.StartInfo.RedirectStandardError = True
                        p.StartInfo.RedirectStandardOutput = True
                        p.StartInfo.StandardOutputEncoding = Encoding.ASCII
                        p.StartInfo.CreateNoWindow = True
                        ' CertRevoked deletes the three temporary files; EnableRaisingEvents set
                        ' above is what lets Exited fire.
                        AddHandler p.Exited, AddressOf CertRevoked
                        p.Start()
                        WriteLog("DVCERTS\openssl ca -keyfile .\DVCERTS\CoCA.key -cert .\DVCERTS\CoCA.crt -revoke .\DVCERTS\eu.crt -config .\DVCERTS\EndUserConfig.txt")
                        WriteLog(p.StartInfo.Arguments)
                        ' Output is drained before WaitForExit so a full output pipe cannot block
                        ' the child while this thread waits on it.
                        Dim sr As StreamReader = p.StandardOutput
                        sr.ReadToEnd()
                        p.WaitForExit()
                        p.Close()
                        ' The row is marked STATUS 2 once openssl finishes, whatever its exit
                        ' code, which drops it from the next fillgrid.
                        objDB.cmdExecuteScalar("UPDATE CERTIFICATES SET STATUS=2 WHERE CRID='" & crid.Replace("'", "''") & "'", False)
                    End If
                Next

            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        Finally
            ' Runs even after an error, so the grid and the OK button reflect the database state
            ' after every attempt.
            fillgrid()
            If checkkeys() = False Then
                btnOK.Enabled = False
            Else
                btnOK.Enabled = True
            End If
        End Try


    End Sub
    ''' <summary>
    ''' Each deletion is guarded by File.Exists, so a call after the files are already gone does
    ''' nothing.
    ''' </summary>
    Private Sub CertRevoked(ByVal sendingProcess As Object, ByVal e As EventArgs)
        Try
            If File.Exists(System.Windows.Forms.Application.StartupPath & "\DVCERTS\CoCA.key") Then
                File.Delete(System.Windows.Forms.Application.StartupPath & "\DVCERTS\CoCA.key")
            End If

            If File.Exists(System.Windows.Forms.Application.StartupPath & "\DVCERTS\CoCA.crt") Then
                File.Delete(System.Windows.Forms.Application.StartupPath & "\DVCERTS\CoCA.crt")
            End If

            If File.Exists(System.Windows.Forms.Application.StartupPath & "\DVCERTS\eu.crt") Then
                File.Delete(System.Windows.Forms.Application.StartupPath & "\DVCERTS\eu.crt")
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try
    End Sub
    Private Function checkkeys() As Boolean
        Try

            Dim strL As String
            ' OpenSubKey returns Nothing when the key is missing, which makes GetValue throw here;
            ' the exception is logged.
            strL = CType(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBDCKEY"), String)

            ' If the value is absent or empty, or decrypts to Nothing, no Return runs and the
            ' function yields the Boolean default False.
            If Not strL Is Nothing And strL <> "" Then
                strL = DecryptString(strL, CpuId, False)
                If strL Is Nothing Then
                Else
                    Dim svc_enc As String = CType(Registry.LocalMachine.OpenSubKey("Software\Melranex\DVSB\Server").GetValue("DVSBDCCOUNT"), String)
                    svc_enc = DecryptString(svc_enc, "", False)
                    Dim strsvc(5) As String
                    Dim X As Int16
                    Dim j As Integer
                    j = 0
                    For X = 1 To strL.Trim.Length Step 5
                        strsvc(j) = Mid(strL, X, 5)
                        j = j + 1
                    Next
                    ' Compares the number of listed user certificates with the limit decrypted
                    ' from the second registry value: with a limit of 10, eleven active
                    ' certificates return False and ten return True.
                    If CInt(objDB.cmdExecuteScalar("SELECT count(*) FROM CERTIFICATES C , USERMASTER U WHERE C.USERID=U.USERID AND STATUS=0 AND C.USERID<>'UR0000'", False)) > CDbl(svc_enc) Then

                        Return False
                    Else
                        Return True
                    End If
                End If
            End If
        Catch ex As Exception
            ' After a logged exception the function also yields the default False.
            WriteLogError(LogLocation.Server, ex)
        End Try
    End Function

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' Rechecks the count on close, so the dialog returns OK only while the active
            ' certificates stay within the limit, and Cancel otherwise.
            If checkkeys() = True Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                Me.Close()
            Else
                Me.DialogResult = Windows.Forms.DialogResult.Cancel
                Me.Close()
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Server, ex)
        End Try
    End Sub
End Class
