' Checks that the rule wizard changes steps only through its Next button: it tries a mouse click
' on a later step's header and the tab control's paging keys, then Next with an incomplete step.
' The rule handler is registered before the job handler, whose Add click opens the rule dialog,
' and it records the selected page after each attempt. The test ends by comparing those pages and
' the one message box text that was collected.
Imports DevExpress.XtraEditors
Imports Server_Application

' The e-mail capture wizards move by Next and Previous only.
<Collection("db")>
Public Class EmailCaptureWizardTests
    Public Sub New(fx As SqlServerFixture)
        Connect(fx)
    End Sub

    ' A rule's e-mail step with "Capture the e-mail" ticked and no folder: a click where the attachment step's header
    ' would be and the tab control's page keys leave the wizard there; Next shows the code's message and stays too.
    <Fact>
    Public Sub ARuleStepIsLeftOnlyByNext()
        ' A "w" prefix and random hex digits keep this job's name apart from other runs.
        Dim name As String = "w" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim pages As New List(Of String)
        Dim f As frmServer = Open("frmServer_trvLeft_Node35")
        Using b As New Boxes()
            b.On(Of frmEmailCaptureRules)(Sub(d)
                                              Dim tc As DevExpress.XtraTab.XtraTabControl = Boxes.Find(Of DevExpress.XtraTab.XtraTabControl)(d, "tcCaptureRules")
                                              Boxes.Find(Of TextEdit)(d, "txtRuleName").Text = "by next"
                                              Click(d, "btnNext2")
                                              Boxes.Find(Of CheckEdit)(d, "cmbPDF").Checked = True
                                              ' GetTabRect(2) is the third tab's header; its
                                              ' centre uses integer division, so a header at X=100
                                              ' with Width=80 is clicked at x=140.
                                              Dim r As System.Drawing.Rectangle = tc.GetTabRect(2)
                                              ' OnMouseDown is raised directly with a left button,
                                              ' which is what a header click would deliver to the
                                              ' tab control.
                                              Raise(tc, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0))
                                              ' The tab control takes focus first, so the keys
                                              ' that follow reach the same control that would get
                                              ' them from a keyboard.
                                              tc.Focus()
                                              ' Keys.Next is Page Down, so this tries Ctrl+Page
                                              ' Down, End and Right Arrow in turn.
                                              For Each k As Keys In {Keys.Control Or Keys.Next, Keys.End, Keys.Right}
                                                  Raise(tc, "OnKeyDown", New KeyEventArgs(k))
                                              Next
                                              ' The page is recorded after the mouse and keys and
                                              ' again after Next, and both are expected to be the
                                              ' e-mail step.
                                              pages.Add(tc.SelectedTabPage.Name)
                                              Click(d, "btnNext3")
                                              pages.Add(tc.SelectedTabPage.Name)
                                              d.Close()
                                          End Sub)
            b.On(Of frmEmailCapture)(Sub(d)
                                         Boxes.Find(Of TextEdit)(d, "txtEmailName").Text = name
                                         Boxes.Find(Of TextEdit)(d, "txtServer").Text = "127.0.0.1"
                                         Boxes.Find(Of TextEdit)(d, "txtUserName").Text = "capture@example.org"
                                         Boxes.Find(Of LookUpEdit)(d, "lkpMailServer").EditValue = 1
                                         Dim folders As ComboBoxEdit = Boxes.Find(Of ComboBoxEdit)(d, "cmbFolder")
                                         folders.Properties.Items.Add("INBOX")
                                         folders.SelectedIndex = 0
                                         Boxes.Find(Of SpinEdit)(d, "btnInterval").EditValue = 5
                                         Boxes.Find(Of SimpleButton)(d, "btnNext1").Enabled = True
                                         Click(d, "btnNext1")
                                         Click(d, "btnAddNewRule")
                                         d.Close()
                                     End Sub)
            Click(f, "btnEmailSave")
            Assert.Equal({"tpEmailFilling", "tpEmailFilling"}, pages)
            ' The only collected text must be the one the program's Message function returns for
            ' code EM15, looked up by reflection so the test compares the same string the form
            ' shows.
            Assert.Equal({CStr(MainModule.GetMethod("Message").Invoke(Nothing, {"EM15"}))}, b.Texts)
        End Using
        f.Dispose()
    End Sub
End Class
