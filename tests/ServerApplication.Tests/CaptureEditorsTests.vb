Imports DevExpress.XtraEditors
Imports Server_Application

' A capture rule's Profile list opened by its button right after a folder was picked with "...", and the
' watch folder wizard's index picker with its check boxes.
<Collection("db")>
Public Class CaptureEditorsTests
    Public Sub New(fx As SqlServerFixture)
        Connect(fx)
    End Sub

    ' The folder picked with the box's "...", then a press on the Profile box's drop-down button: the press takes the
    ' focus to the button, the folder box's LostFocus fills the Profile list anew, and the button opens the list.
    Private Shared Function Pick(ByVal d As Form, ByVal folder As String, ByVal profile As String) As String
        Boxes.Find(Of ButtonEdit)(d, folder).Controls.OfType(Of Button).First.PerformClick()
        Dim lkp As LookUpEdit = Boxes.Find(Of LookUpEdit)(d, profile)
        Dim btn As Button = lkp.Controls.OfType(Of Button).First
        btn.Focus()
        btn.PerformClick()
        Dim shown As String = lkp.IsPopupOpen & "|" & String.Join(",", CType(lkp.Properties.DataSource, DataTable).AsEnumerable.Select(Function(r) CStr(r("PROFILENAME"))))
        lkp.ClosePopup()
        Return shown
    End Function

    <Fact>
    Public Sub TheProfileListOpensAfterAFolderIsPicked()
        Dim name As String = "e" & Guid.NewGuid.ToString("N").Substring(0, 8), folderId As String = "FP" & name.Substring(1, 8)
        SqlServerFixture.Scalar("INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME) VALUES (@p0,@p1)", folderId, name)
        ' the profile Email of a new database (other tests may have emptied the profiles)
        If CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM PROFILE WHERE PROFILENAME='Email'")) = 0 Then SqlServerFixture.Scalar("INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PF0974','Email')")
        Dim f As frmServer = Open("frmServer_trvLeft_Node35")
        Dim shown As New List(Of String)
        Using b As New Boxes(DialogResult.Yes)
            b.On(Of OpenVault.frmOpenvault)(Sub(v)
                                                v.arrIDPath.Add(folderId)
                                                v.arrNamePath.Add("DV\" & name)
                                                v.DialogResult = DialogResult.OK
                                            End Sub)
            b.On(Of frmEmailCaptureRules)(Sub(d)
                                              Boxes.Find(Of TextEdit)(d, "txtRuleName").Text = "both"
                                              Boxes.Find(Of CheckEdit)(d, "ckbCaptureAll").Checked = True
                                              Click(d, "btnNext2")
                                              Boxes.Find(Of CheckEdit)(d, "cmbPDF").Checked = True
                                              Boxes.Find(Of TextEdit)(d, "txtFilename").Text = "mail"
                                              shown.Add(Pick(d, "btnEmailPDF", "lkpEmailFiling"))
                                              Click(d, "btnNext3")
                                              Boxes.Find(Of CheckEdit)(d, "ckbAttachment").Checked = True
                                              Boxes.Find(Of TextEdit)(d, "txtAttachmentName").Text = "scan"
                                              shown.Add(Pick(d, "btnAttachmentBrowse", "lkpattachmen_fil"))
                                              Click(d, "btnClose")
                                              If d.Visible Then d.Close()
                                          End Sub)
            b.On(Of frmEmailCapture)(Sub(d)
                                         Boxes.Find(Of TextEdit)(d, "txtEmailName").Text = name
                                         Boxes.Find(Of TextEdit)(d, "txtServer").Text = "127.0.0.1"
                                         Boxes.Find(Of TextEdit)(d, "txtUserName").Text = "capture@example.org"
                                         Boxes.Find(Of LookUpEdit)(d, "lkpMailServer").EditValue = 2
                                         Dim folders As ComboBoxEdit = Boxes.Find(Of ComboBoxEdit)(d, "cmbFolder")
                                         folders.Properties.Items.Add("INBOX")
                                         folders.SelectedIndex = 0
                                         Boxes.Find(Of SpinEdit)(d, "btnInterval").EditValue = 5
                                         Boxes.Find(Of SimpleButton)(d, "btnNext1").Enabled = True
                                         Click(d, "btnNext1")
                                         Click(d, "btnAddNewRule")
                                         Click(d, "btnFinalSave")
                                         If d.Visible Then d.Close()
                                     End Sub)
            Click(f, "btnEmailSave")
        End Using
        ' each list opened and offers the profile Email (other tests' profiles may stand beside it)
        Assert.Equal(2, shown.Count)
        For Each list As String In shown
            Assert.StartsWith("True|", list)
            Assert.Contains("Email", list.Substring(5).Split(","c))
        Next
        Dim profile As String = CStr(SqlServerFixture.Scalar("SELECT PROFILEID FROM PROFILE WHERE PROFILENAME='Email'"))
        For Each col As String In {"EMAILBODYSAVELOCATION", "ATTACHMENTSAVELOCATION", "EMAILPROFILEID", "ATTACHMENTPROFILEID"}
            Assert.StartsWith(If(col.EndsWith("ID"), profile, folderId), SqlServerFixture.Scalar("SELECT " & col & " FROM EMAILCAPTUREFILLING WHERE RULEFILLINGID IN (SELECT RULEFILLINGID FROM EMAILCAPTURERULEFILLING " &
                "WHERE EMAILCAPTUREID IN (SELECT EMAILCAPTUREID FROM EMAILCAPTURE WHERE CAPTURENAME=@p0))", name).ToString)
        Next
        f.Dispose()
    End Sub

    ' Watch folder wizard, Add: the index picker shows a check box at each index; a click on two of them, OK, a value
    ' for each, Finish: the watch folder keeps both indexes with their values.
    <Fact>
    Public Sub AWatchFolderGetsTheTickedIndexesWithValues()
        Dim name As String = "w" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim source As String = Path.Combine(Path.GetTempPath(), name)
        Directory.CreateDirectory(source)
        Dim f As frmServer = Open("frmServer_trvLeft_Node9")
        Dim ticked As New List(Of String)
        ' The wizard's class is the part's own (Friend): the modal dialog without a handler is taken for it.
        Using b As New Boxes(Sub(d)
                                 Boxes.Find(Of TextEdit)(d, "txtName").Text = name
                                 Boxes.Find(Of TextEdit)(d, "txtwatchfolderpath").Text = source
                                 Boxes.Find(Of RadioGroup)(d, "RbtnDestOpt").SelectedIndex = 0
                                 Click(d, "btnNext")
                                 Click(d, "btnAdd")
                                 Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = View(d, "grdProperty")
                                 For i As Integer = 0 To gv.RowCount - 1
                                     gv.SetRowCellValue(i, "PROPERTYVALUE", "v-" & CStr(gv.GetRowCellValue(i, "PROPERTYNAME")))
                                 Next
                                 Click(d, "btnFinish")
                                 If d.Visible Then d.Close()
                             End Sub, DialogResult.Yes)
            b.On(Of frmPropertySelect)(Sub(d)
                                           Dim tree As TreeView = Boxes.Find(Of TreeView)(d, "trvProperty")
                                           Assert.True(tree.CheckBoxes)
                                           For Each n As TreeNode In tree.Nodes.Cast(Of TreeNode).Where(Function(x) x.Text = "Subject" OrElse x.Text = "To")
                                               n.EnsureVisible()
                                               Dim m As New MouseEventArgs(MouseButtons.Left, 1, n.Bounds.Left - 8, n.Bounds.Top + n.Bounds.Height \ 2, 0)
                                               For Each ev As String In {"OnMouseDown", "OnMouseUp"}
                                                   GetType(Control).GetMethod(ev, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tree, {m})
                                               Next
                                               If n.Checked Then ticked.Add(n.Text)
                                           Next
                                           Click(d, "btnOk")
                                       End Sub)
            Click(f, "cmdNewWatchFolder")
            Assert.Equal({"Subject", "To"}, ticked)
            For Each index As String In ticked
                Assert.Equal("v-" & index, SqlServerFixture.Scalar("SELECT W.PROPERTYVALUE FROM WATCHFOLDERPROPERTY W JOIN PROPERTIES P ON P.PROPERTYID = W.PROPERTYID " &
                    "WHERE P.PROPERTYNAME=@p0 AND W.WFID = (SELECT WFID FROM WATCHFOLDER WHERE FOLDERNAME=@p1)", index, name))
            Next
            ' the watch folder is deleted again from its tab (the tab's other test counts its rows)
            Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = View(f, "gdSWF")
            gv.FocusedRowHandle = Rows(gv, "FOLDERNAME").IndexOf(name)
            Click(f, "cmdDelWatchFolder")
        End Using
        f.Dispose()
        ' The save restarted the jobs service (046); it is stopped again.
        Using jobs As New ServiceProcess.ServiceController("MelranexJobs")
            If jobs.Status = ServiceProcess.ServiceControllerStatus.Running Then jobs.Stop()
        End Using
    End Sub
End Class
