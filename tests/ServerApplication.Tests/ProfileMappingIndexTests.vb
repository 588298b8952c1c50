' Drives the Profiles/Indexes tab of the main window and its add-index, add-profile and
' file-name-mapping dialogs, then checks what they stored by querying the database. Tests that
' write rows give their index or profiles a fresh eight-character suffix, so each run finds its
' own rows by name among rows left by earlier runs. NewIndex is the shared first step: it selects
' the Indexes page, registers a handler that fills and saves the add-index dialog, clicks Add, and
' returns the new PROPERTYID read back by name. One test builds the mapping dialog straight from
' an in-memory table.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports Server_Application

' Profiles and indexes as the Profiles/Indexes tab makes them: each profile's file-name mapping, a list value renamed,
' numeric indexes with and without a mask type.
<Collection("db")>
Public Class ProfileMappingIndexTests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so the connection and the LNCULTURE registry value
    ''' are set again before every one.
    ''' </summary>
    Public Sub New(fx As SqlServerFixture)
        Connect(fx)
        fx.SetRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\Melranex\DVSB\Server", "LNCULTURE", "en-US")
    End Sub

    ' A new index saved from the Indexes tab: its name, then what set does in the dialog.
    Private Shared Function NewIndex(ByVal f As frmServer, ByVal b As Boxes, ByVal name As String, ByVal [set] As Action(Of frmAddProperties)) As String
        ' XtraTabPage3 is the Indexes page, and it is selected before cmdAddProp is clicked, as a
        ' user would reach Add.
        Boxes.Find(Of DevExpress.XtraTab.XtraTabControl)(f, "tcProfileProperty").SelectedTabPage = Boxes.Find(Of DevExpress.XtraTab.XtraTabPage)(f, "XtraTabPage3")
        ' The handler goes in before the Add click that opens the dialog; it types the name first,
        ' lets the caller's step set the type or values, then saves.
        b.On(Of frmAddProperties)(Sub(d)
                                      Boxes.Find(Of TextEdit)(d, "txtProperty").Text = name
                                      [set](d)
                                      Click(d, "cmdSave")
                                      ' A dialog that Save left open is closed here, so the Add
                                      ' click can return to the test.
                                      If d.Visible Then d.Close()
                                  End Sub)
        Click(f, "cmdAddProp")
        ' The id is looked up by the unique name through a parameter, which is how callers learn
        ' the id the dialog generated.
        Return CStr(SqlServerFixture.Scalar("SELECT PROPERTYID FROM PROPERTIES WHERE PROPERTYNAME=@p0", name))
    End Function

    ' Two new profiles, each with its base location (as the repository dialog gives it), file name and description.
    <Fact>
    Public Sub EachProfileKeepsItsFileNameMapping()
        ' Example: a tag of 3f9c0a1e gives the index i3f9c0a1e, the profiles a3f9c0a1e and
        ' b3f9c0a1e, and FD3f9c0a1e as the base location's Tag.
        Dim tag As String = Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim f As frmServer = Open("frmServer_trvLeft_Node7")
        ' One Boxes scope, built with Yes, covers the index and both profiles; both dialog
        ' handlers are registered again on every pass, so each carries that pass's profile name.
        Using b As New Boxes(DialogResult.Yes)
            Dim pid As String = NewIndex(f, b, "i" & tag, Sub(d)
                                                          End Sub)
            Boxes.Find(Of DevExpress.XtraTab.XtraTabControl)(f, "tcProfileProperty").SelectedTabPage = Boxes.Find(Of DevExpress.XtraTab.XtraTabPage)(f, "XtraTabPage1")
            For Each profile As String In {"a" & tag, "b" & tag}
                ' The mapping dialog opens from btnprofmap inside the profile dialog, so its
                ' handler must also be in place before cmdAddProf is clicked.
                b.On(Of frmPropFlnmMapping)(Sub(d)
                                                Boxes.Find(Of MemoEdit)(d, "txtFileName").Text = "INV-" & profile
                                                Boxes.Find(Of MemoEdit)(d, "txtFileDesc").Text = "Invoice " & profile
                                                Dim loc As ButtonEdit = Boxes.Find(Of ButtonEdit)(d, "btnBaseLocation")
                                                loc.Text = "Repository\" & profile
                                                loc.Tag = "FD" & tag
                                                Click(d, "btnsave")
                                            End Sub)
                b.On(Of frmAddProfile)(Sub(d)
                                           Boxes.Find(Of TextEdit)(d, "txtProfile").Text = profile
                                           Dim avail As GridView = View(d, "gdAvailProp")
                                           ' Clearing the selection first makes the new index the
                                           ' only one Add moves to the assigned list; its row is
                                           ' found by its PROPERTYID among the grid's rows.
                                           avail.ClearSelection()
                                           avail.SelectRow(Rows(avail, "PROPERTYID").IndexOf(pid))
                                           Click(d, "cmdAdd")
                                           Click(d, "btnprofmap")
                                           Click(d, "cmdSave")
                                           If d.Visible Then d.Close()
                                       End Sub)
                Click(f, "cmdAddProf")
            Next
        End Using
        f.Dispose()
        For Each profile As String In {"a" & tag, "b" & tag}
            ' Rows come back ordered by MAPPEDTO, so for a3f9c0a1e the list runs
            ' BASLOC:Repository\a3f9c0a1e, FLDESC:Invoice a3f9c0a1e, FLNAME:INV-a3f9c0a1e; exactly
            ' three rows are expected per profile, so a mapping stored under the other profile, or
            ' stored twice, fails.
            Dim maps As DataTable = CType(M("objDB"), DBOperation.clsSQLDBOperation).cmdDataTable("SELECT M.MAPPEDTO, M.FORMATNAME FROM PROFILEPROPMAPPING M JOIN PROFILE P ON P.PROFILEID = M.PROFILEID WHERE P.PROFILENAME = '" & profile & "' ORDER BY M.MAPPEDTO")
            Assert.Equal({"BASLOC:Repository\" & profile, "FLDESC:Invoice " & profile, "FLNAME:INV-" & profile}, maps.Rows.Cast(Of DataRow).Select(Function(r) r(0) & ":" & r(1)))
        Next
    End Sub

    ' A stored file name of the index PP10000, shown beside the index PP1000 listed first: its own name comes back.
    <Fact>
    Public Sub AFileNameOfAnIndexWhoseIdStartsWithAnotherIdShowsItsName()
        Dim map As New DataTable
        map.Columns.Add("MAPPEDTO")
        map.Columns.Add("FORMAT")
        map.Columns.Add("FORMATNAME")
        ' FORMAT holds the index ids and FORMATNAME their names, and PP1000 is a prefix of
        ' PP10000: replacing ids by plain substring in list order would turn PP10000-PP1000 into
        ' <<Colour>>0-<<Colour>>, which the assertion rules out.
        map.Rows.Add("FLNAME", "PP10000-PP1000", "<<Size>>-<<Colour>>")
        ' Each list entry starts with the index id and then its name, split by the ♠ mark.
        Using f As New frmPropFlnmMapping("PR0001", New ArrayList From {"PP1000♠Colour♠♠Text", "PP10000♠Size♠♠Text"}, map)
            f.Show()
            Assert.Equal("<<Size>>-<<Colour>>", Boxes.Find(Of MemoEdit)(f, "txtFileName").Text)
        End Using
    End Sub

    ' A stored value of a list index renamed in the dialog (Edit, the new text, Update, Yes) and the index saved.
    <Fact>
    Public Sub ARenamedListValueIsStoredOnce()
        Dim index As String = "l" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim f As frmServer = Open("frmServer_trvLeft_Node7")
        Using b As New Boxes(DialogResult.Yes)
            Dim pid As String = NewIndex(f, b, index, Sub(d)
                                                          ' Picking index 1 of rdgprop makes the index a list
                                                          ' one, so the two values that follow go in through
                                                          ' txtValue and cmdAdd.
                                                          Boxes.Find(Of RadioGroup)(d, "rdgprop").SelectedIndex = 1
                                                          For Each v As String In {"Open", "Closed"}
                                                              Boxes.Find(Of TextEdit)(d, "txtValue").Text = v
                                                              Click(d, "cmdAdd")
                                                          Next
                                                      End Sub)
            Dim gv As GridView = View(f, "gdProperty")
            ' The index's row is focused by name, so Edit opens that index and not whichever row
            ' had focus.
            gv.FocusedRowHandle = Rows(gv, "PROPERTYNAME").IndexOf(index)
            b.On(Of frmAddProperties)(Sub(d)
                                          Dim lbx As ListBoxControl = Boxes.Find(Of ListBoxControl)(d, "lbxValue")
                                          lbx.ClearSelected()
                                          ' The item is found by its shown text; First throws when
                                          ' Open is missing, which fails the test from inside the
                                          ' handler.
                                          lbx.SelectedIndex = Enumerable.Range(0, lbx.ItemCount).First(Function(i) lbx.GetItemText(i) = "Open")
                                          ' Setting SelectedIndex raises no Click, so the
                                          ' protected OnClick is invoked by reflection to give the
                                          ' list the click a user would.
                                          GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lbx, {EventArgs.Empty})
                                          Click(d, "cmdEdit")
                                          Boxes.Find(Of TextEdit)(d, "txtValue").Text = "Pending"
                                          Click(d, "cmdAdd")
                                          Click(d, "cmdSave")
                                          If d.Visible Then d.Close()
                                      End Sub)
            Click(f, "cmdEditProp")
            ' The sorted values must be exactly Closed and Pending: a leftover Open, or Pending
            ' stored twice, changes the list.
            Assert.Equal({"Closed", "Pending"}, CType(M("objDB"), DBOperation.clsSQLDBOperation).cmdDataTable("SELECT PROPERTYVALUE FROM PROPERTYVALUE WHERE PROPERTYID='" & pid & "' ORDER BY PROPERTYVALUE").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        End Using
        f.Dispose()
    End Sub

    ' A numeric index saved as the dialog opens (no mask type picked).
    <Fact>
    Public Sub ANumericIndexIsSavedWithoutAMaskType()
        Dim index As String = "n" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim f As frmServer = Open("frmServer_trvLeft_Node7")
        Using b As New Boxes(DialogResult.Yes)
            ' Only the data type is chosen; CmbNumericMasks keeps its opening state when Save
            ' runs.
            NewIndex(f, b, index, Sub(d) Boxes.Find(Of ComboBoxEdit)(d, "cmbData").SelectedItem = "Numeric")
        End Using
        f.Dispose()
        Assert.Equal("Numeric", SqlServerFixture.Scalar("SELECT DATATYPE FROM PROPERTIES WHERE PROPERTYNAME=@p0", index))
    End Sub

    ' Each mask type with decimals shows the Decimals label beside its box, not under it; saved with the last one.
    <Fact>
    Public Sub AMaskTypeShowsTheDecimalsLabelBesideItsBox()
        Dim index As String = "n" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim f As frmServer = Open("frmServer_trvLeft_Node7")
        Dim shown As New List(Of String)
        Using b As New Boxes(DialogResult.Yes)
            NewIndex(f, b, index, Sub(d)
                                      Boxes.Find(Of ComboBoxEdit)(d, "cmbData").SelectedItem = "Numeric"
                                      Dim lbl As Control = Boxes.Find(Of Control)(d, "lblDecimals")
                                      Dim spn As Control = Boxes.Find(Of Control)(d, "spnDecimal")
                                      For Each t As String In {"Fixed Digits", "Currency", "Percent"}
                                          Boxes.Find(Of ComboBoxEdit)(d, "CmbNumericMasks").SelectedItem = t
                                          ' DoEvents lets pending layout and paint messages run
                                          ' before visibility and positions are read.
                                          Application.DoEvents()
                                          ' Beside means the label ends left of where the box
                                          ' starts: a label spanning 10 to 70 with the box at 80
                                          ' gives True, while a label under the box that overlaps
                                          ' its horizontal span gives False.
                                          shown.Add(t & ":" & (lbl.Visible AndAlso spn.Visible AndAlso lbl.Right <= spn.Left))
                                      Next
                                  End Sub)
        End Using
        f.Dispose()
        Assert.Equal({"Fixed Digits:True", "Currency:True", "Percent:True"}, shown)
        ' Percent is picked last, so the saved MASKID must be the one whose EDITMASK is ##0.00%.
        Assert.Equal("##0.00%", SqlServerFixture.Scalar("SELECT K.EDITMASK FROM PROPERTIES P JOIN MASK K ON K.MASKID = P.MASKID WHERE P.PROPERTYNAME=@p0", index))
    End Sub
End Class
