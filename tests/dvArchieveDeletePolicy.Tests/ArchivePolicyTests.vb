' Drives the archive/delete policy list through its New, Edit and Delete buttons and a simulated
' double-click, then checks both the bound grid and the ARC_POLICY rows. Host builds the list on a
' shown form and loads it. Entry registers a handler for the policy dialog before clicking a
' button, so the modal dialog is filled and saved while that click is still running, and it
' returns the message boxes that came up. Edit and Delete act on the focused row, so Focus must
' run between creating a policy and clicking them. The Seed part supplies the profiles and indexes
' the dialog offers.
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors
Imports dvArchieveDeletePolicy

<Collection("db")>
Public Class ArchivePolicyTests
    Public Sub New(fx As SqlServerFixture)
    End Sub

    ' The Archive/Delete Policy tab's list, set up as 014's frmServer sets it up.
    Private Shared Function Host() As ctlArchive
        Dim f As New Form
        Dim ctl As New ctlArchive With {.ControlUseAt = mainModule.UseAt.dvServerModule}
        f.Controls.Add(ctl)
        ctl.ControlUseAt = 1
        ctl.ConnectionString = SqlServerFixture.ConnectionString
        ctl.UserID = "UR0001"
        f.Show()
        ' Called last, after the connection and user are set and the form is shown, so the grid
        ' holds what is already stored in ARC_POLICY before any button is clicked.
        ctl.FillArchive()
        Return ctl
    End Function

    ''' <summary>
    ''' A snapshot of the grid's bound DataTable; call it again after a save to see the reloaded
    ''' list.
    ''' </summary>
    Private Shared Function Rows(ByVal ctl As ctlArchive) As DataRow()
        Return CType(Boxes.Find(Of DevExpress.XtraGrid.GridControl)(ctl, "gdArchive").DataSource, DataTable).Rows.Cast(Of DataRow).ToArray
    End Function

    Private Shared Sub Focus(ByVal ctl As ctlArchive, ByVal name As String)
        Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = CType(Boxes.Find(Of DevExpress.XtraGrid.GridControl)(ctl, "gdArchive").MainView, DevExpress.XtraGrid.Views.Grid.GridView)
        ' LocateByValue finds the row whose POLICYNAME equals name; focusing it is how btnEdit and
        ' btnDelete choose their policy.
        gv.FocusedRowHandle = gv.LocateByValue("POLICYNAME", name)
    End Sub

    ' Clicks button btn of the list and fills the policy dialog it opens with fill, then saves it (the dialog is
    ' cancelled when the save leaves it open); returns the message boxes shown.
    Private Shared Function Entry(ByVal ctl As ctlArchive, ByVal btn As String, ByVal fill As Action(Of frmEntry)) As Boxes
        Dim b As New Boxes
        ' The handler must be registered before the click below, because the dialog is modal and
        ' only this handler can fill and close it.
        b.On(Of frmEntry)(Sub(f)
                              fill(f)
                              Boxes.Find(Of SimpleButton)(f, "btnSave").PerformClick()
                              ' A refused save leaves DialogResult at None and the dialog open;
                              ' setting Cancel closes it so the click below can return.
                              If f.DialogResult = DialogResult.None Then f.DialogResult = DialogResult.Cancel
                          End Sub)
        Boxes.Find(Of SimpleButton)(ctl, btn).PerformClick()
        ' Disposed before returning, but its Texts are still read by the callers.
        b.Dispose()
        Return b
    End Function

    ' A delete policy of documents not modified for 6 months, for the profiles Invoice and Contract.
    Private Shared Sub Fill(ByVal f As frmEntry, ByVal name As String)
        Boxes.Find(Of TextEdit)(f, "txtPolicyName").Text = name
        ' Index 1 of cmbType is the policy type the grid lists as "Delete".
        Boxes.Find(Of ComboBoxEdit)(f, "cmbType").SelectedIndex = 1
        Boxes.Find(Of RadioGroup)(f, "rdDeleteOption").SelectedIndex = 0
        Boxes.Find(Of SpinEdit)(f, "spDuration").Value = 6
        Boxes.Find(Of ComboBoxEdit)(f, "cmbDurationUnit").SelectedIndex = 1
        Boxes.Find(Of ComboBoxEdit)(f, "cmbBaseOn").SelectedIndex = 1
        ' Profiles are given as comma-and-space separated IDs.
        Boxes.Find(Of CheckedComboBoxEdit)(f, "chkCmbProfile").SetEditValue("PF0001, PF0002")
    End Sub

    <Fact>
    Public Sub AddsAPolicyAndListsIt()
        Dim ctl As ctlArchive = Host()
        ' No message box during the save means it was accepted.
        Assert.Empty(Entry(ctl, "btnNew", Sub(f) Fill(f, "Old contracts")).Texts)
        Dim r As DataRow = Rows(ctl).Single(Function(x) CStr(x("POLICYNAME")) = "Old contracts")
        ' Ticking PF0001 and PF0002 is stored as "PF0002,PF0001" and listed as profile names in
        ' that stored order, giving "Contract, Invoice".
        Assert.Equal({"Delete", "6 Months", "Contract, Invoice"}, {r("POLICYTYPE"), r("DURATION"), r("PROFILES")})
        Assert.Equal("PF0002,PF0001", SqlServerFixture.Scalar("SELECT APPLIEDTO FROM ARC_POLICY WHERE POLICYNAME = @p0", "Old contracts"))
        ctl.ParentForm.Dispose()
    End Sub

    <Fact>
    Public Sub EditsAPolicyOnAProfileIndexDate()
        Dim ctl As ctlArchive = Host()
        Entry(ctl, "btnNew", Sub(f) Fill(f, "Paid bills"))
        Focus(ctl, "Paid bills")
        Dim loaded As String = Nothing
        ' The edit dialog reloads the stored profiles, and the new basis together with the profile
        ' and index lookups replaces the profile list.
        Assert.Empty(Entry(ctl, "btnEdit", Sub(f)
                                               loaded = Boxes.Find(Of CheckedComboBoxEdit)(f, "chkCmbProfile").EditValue.ToString
                                               Boxes.Find(Of TextEdit)(f, "txtPolicyName").Text = "Paid bills 2"
                                               ' Index 2 of cmbBaseOn bases the policy on a single
                                               ' profile's index date, which brings in lkpProfile
                                               ' and lkpIndex.
                                               Boxes.Find(Of ComboBoxEdit)(f, "cmbBaseOn").SelectedIndex = 2
                                               Boxes.Find(Of LookUpEdit)(f, "lkpProfile").EditValue = "PF0001"
                                               ' PR0001 is Invoice's Date index from Seed.
                                               Boxes.Find(Of LookUpEdit)(f, "lkpIndex").EditValue = "PR0001"
                                           End Sub).Texts)
        ' Reloaded in stored order with a comma and space between IDs: "PF0002, PF0001".
        Assert.Equal("PF0002, PF0001", loaded)
        Dim r As DataRow = Rows(ctl).Single(Function(x) CStr(x("POLICYNAME")) = "Paid bills 2")
        ' Only the profile picked in lkpProfile stays, so the list shows just "Invoice".
        Assert.Equal("Invoice", r("PROFILES"))
        Assert.Equal("PR0001", SqlServerFixture.Scalar("SELECT INDEXID FROM ARC_POLICY WHERE POLICYNAME = @p0", "Paid bills 2"))
        ctl.ParentForm.Dispose()
    End Sub

    <Fact>
    Public Sub DeletesTheFocusedPolicy()
        Dim ctl As ctlArchive = Host()
        Entry(ctl, "btnNew", Sub(f) Fill(f, "Drafts"))
        Focus(ctl, "Drafts")
        ' The confirmation is answered Yes; exactly one message, A8, comes up.
        Using b As New Boxes(DialogResult.Yes)
            Boxes.Find(Of SimpleButton)(ctl, "btnDelete").PerformClick()
            Assert.Equal({Boxes.Msg("A8")}, b.Texts)
        End Using
        Assert.DoesNotContain(Rows(ctl), Function(x) CStr(x("POLICYNAME")) = "Drafts")
        ' The row is gone from ARC_POLICY as well as from the grid.
        Assert.Equal(0, SqlServerFixture.Scalar("SELECT COUNT(*) FROM ARC_POLICY WHERE POLICYNAME = @p0", "Drafts"))
        ctl.ParentForm.Dispose()
    End Sub

    ' A double-click on a policy's row in the list (the grid control's own DoubleClick) opens it in the policy dialog.
    <Fact>
    Public Sub ADoubleClickOnAPolicyOpensIt()
        Dim ctl As ctlArchive = Host()
        Entry(ctl, "btnNew", Sub(f) Fill(f, "Receipts"))
        Dim gd = Boxes.Find(Of DevExpress.XtraGrid.GridControl)(ctl, "gdArchive")
        ' The GridControl hosts a DataGridView, and the mouse events go to that inner table.
        Dim d As DataGridView = gd.Controls.OfType(Of DataGridView).First
        ' This is the display rectangle of the POLICYNAME cell in the Receipts row.
        ' LocateByValue's handle is used as the table's row index.
        Dim r = d.GetCellDisplayRectangle(d.Columns.Cast(Of DataGridViewColumn).First(Function(c) c.DataPropertyName = "POLICYNAME").Index, CType(gd.MainView, DevExpress.XtraGrid.Views.Grid.GridView).LocateByValue("POLICYNAME", "Receipts"), False)
        Dim opened As String = Nothing
        Using b As New Boxes
            b.On(Of frmEntry)(Sub(f)
                                  opened = Boxes.Find(Of TextEdit)(f, "txtPolicyName").Text
                                  ' Cancel closes the dialog without saving.
                                  f.DialogResult = DialogResult.Cancel
                              End Sub)
            ' the table's events as a double-click raises them: the first press focuses the row, the second is the double-click
            For Each m As String In {"OnMouseDown", "OnMouseUp", "OnMouseDown", "OnDoubleClick", "OnMouseUp"}
                ' Each protected Control handler is invoked through reflection at a point 5 pixels
                ' inside the cell, with a click count of 2.
                GetType(Control).GetMethod(m, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(d, {New MouseEventArgs(MouseButtons.Left, 2, r.X + 5, r.Y + 5, 0)})
            Next
        End Using
        Assert.Equal("Receipts", opened)
        ctl.ParentForm.Dispose()
    End Sub

    <Fact>
    Public Sub RefusesADuplicateNameAnEmptyNameAndNoProfile()
        Dim ctl As ctlArchive = Host()
        Entry(ctl, "btnNew", Sub(f) Fill(f, "Scans"))
        ' The duplicate check ignores case: "SCANS" is refused (A1) once "Scans" exists.
        Assert.Equal({Boxes.Msg("A1")}, Entry(ctl, "btnNew", Sub(f) Fill(f, "SCANS")).Texts)
        ' A name of only a space counts as empty (A2).
        Assert.Equal({Boxes.Msg("A2")}, Entry(ctl, "btnNew", Sub(f) Fill(f, " ")).Texts)
        Assert.Equal({Boxes.Msg("A9")}, Entry(ctl, "btnNew", Sub(f)
                                                                 Fill(f, "Letters")
                                                                 ' Clearing every profile is refused (A9), even
                                                                 ' though the rest of Fill is valid.
                                                                 Boxes.Find(Of CheckedComboBoxEdit)(f, "chkCmbProfile").SetEditValue("")
                                                             End Sub).Texts)
        ' Only the first "Scans" reached the table; each refused save was cancelled by Entry.
        Assert.Equal(1, SqlServerFixture.Scalar("SELECT COUNT(*) FROM ARC_POLICY WHERE POLICYNAME IN ('Scans','SCANS','Letters')"))
        ctl.ParentForm.Dispose()
    End Sub
End Class

' Two profiles; Invoice has a date index and a static index with one value.
Partial Public NotInheritable Class SqlServerFixture
    Private Sub Seed(ByVal c As SqlConnection)
        Exec(c, "INSERT INTO USERMASTER (USERID,USERNAME) VALUES ('UR0001','Admin')")
        Exec(c, "INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PF0001','Invoice')")
        Exec(c, "INSERT INTO PROFILE (PROFILEID,PROFILENAME) VALUES ('PF0002','Contract')")
        Exec(c, "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PR0001','Due date','Date')")
        Exec(c, "INSERT INTO PROPERTIES (PROPERTYID,PROPERTYNAME,DATATYPE) VALUES ('PR0002','Region','Static')")
        ' Invoice (PF0001) carries both indexes and Contract carries none, so the Due date index
        ' used by the edit test belongs to Invoice.
        Exec(c, "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID) VALUES ('PF0001','PR0001')")
        Exec(c, "INSERT INTO PROFILEPROPERTIES (PROFILEID,PROPERTYID) VALUES ('PF0001','PR0002')")
        Exec(c, "INSERT INTO PROPERTYVALUE (PROPERTYID,PROPERTYVALUE) VALUES ('PR0002','North')")
    End Sub
End Class
