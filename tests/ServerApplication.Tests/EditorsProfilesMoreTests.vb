' Drives the Profiles tab of the server form through its index, profile, mask and rule dialogs,
' then checks what each save leaves in the database. Each test opens the form at the Profiles node
' and registers a handler on a Boxes instance for each dialog type before the click that shows
' that dialog. It then reads the outcome back with SqlServerFixture.Scalar. Ids made by one save
' are looked up and fed into the next dialog, so the steps inside a test must keep their order.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports Server_Application

' The profile dialog's further jobs as the Profiles tab opens it: external index rules made and opened again.
<Collection("db")>
Public Class EditorsProfilesMoreTests
    Private ReadOnly fx As SqlServerFixture

    ''' <summary>
    ''' xUnit builds a new instance for each test, so the connection and the en-US culture value
    ''' under the server's registry key are set again before every test.
    ''' </summary>
    Public Sub New(fx As SqlServerFixture)
        Me.fx = fx
        Connect(fx)
        M("dbUserName") = New System.Data.SqlClient.SqlConnectionStringBuilder(SqlServerFixture.ConnectionString).UserID
        fx.SetRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\Melranex\DVSB\Server", "LNCULTURE", "en-US")
    End Sub

    ' An independent rule made from the New rule menu is saved with the profile for the index it fills.
    <Fact>
    Public Sub AnIndependentRuleIsSavedWithTheProfile()
        ' A one-letter prefix and the first eight hex digits of a new GUID, such as i3f2a9c01,
        ' give a name no earlier run has used, so the lookups by name below find this run's row.
        Dim index As String = "i" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim profile As String = "p" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim f As frmServer = Open("frmServer_trvLeft_Node7")
        Dim tabs As DevExpress.XtraTab.XtraTabControl = Boxes.Find(Of DevExpress.XtraTab.XtraTabControl)(f, "tcProfileProperty")
        ' Handlers are registered with On before the Click that opens their dialog, so they are in
        ' place when the dialog appears during the click; a dialog opened from inside another is
        ' registered before the one that opens it.
        Using b As New Boxes(DialogResult.Yes)
            ' Page 3 carries the index buttons and page 1 the profile buttons, so the matching
            ' page is made current before each group of clicks.
            tabs.SelectedTabPage = Boxes.Find(Of DevExpress.XtraTab.XtraTabPage)(f, "XtraTabPage3")
            b.On(Of frmAddProperties)(Sub(d)
                                          Boxes.Find(Of TextEdit)(d, "txtProperty").Text = index
                                          Click(d, "cmdSave")
                                          ' Closing a dialog that Save left open, for example
                                          ' after a refused save, lets the click return so the
                                          ' test goes on to its asserts instead of waiting.
                                          If d.Visible Then d.Close()
                                      End Sub)
            Click(f, "cmdAddProp")
            ' The new index's PROPERTYID is read back by name; it picks the row in the profile
            ' dialog and is the value expected in EXT_PROFILE_DETAIL later.
            Dim pid As String = CStr(SqlServerFixture.Scalar("SELECT PROPERTYID FROM PROPERTIES WHERE PROPERTYNAME=@p0", index))
            tabs.SelectedTabPage = Boxes.Find(Of DevExpress.XtraTab.XtraTabPage)(f, "XtraTabPage1")
            b.On(Of frmAddProfile)(Sub(d)
                                       Boxes.Find(Of TextEdit)(d, "txtProfile").Text = profile
                                       Dim avail As GridView = View(d, "gdAvailProp")
                                       avail.ClearSelection()
                                       ' After ClearSelection only the new index is selected,
                                       ' found by its position in the PROPERTYID column, so cmdAdd
                                       ' moves just that index into the assigned list.
                                       avail.SelectRow(Rows(avail, "PROPERTYID").IndexOf(pid))
                                       Click(d, "cmdAdd")
                                       Click(d, "cmdSave")
                                       If d.Visible Then d.Close()
                                   End Sub)
            Click(f, "cmdAddProf")
            Dim prof As String = CStr(SqlServerFixture.Scalar("SELECT PROFILEID FROM PROFILE WHERE PROFILENAME=@p0", profile))
            Dim gvProf As GridView = View(f, "gdProfile")
            ' Focusing the new profile's row makes cmdEditProf open this profile rather than
            ' whichever row had focus.
            gvProf.FocusedRowHandle = Rows(gvProf, "PROFILENAME").IndexOf(profile)
            ' Both are written from inside the handlers while the click runs and read after it
            ' returns.
            Dim opened As Boolean = False, ext As String = Nothing
            b.On(Of frmDynamicIndex)(Sub(d)
                                         opened = True
                                         Boxes.Find(Of LookUpEdit)(d, "lkpIndependentDVIndexes").EditValue = pid
                                         Dim cols As ComboBoxEdit = Boxes.Find(Of ComboBoxEdit)(d, "cmbIndependentIndexes")
                                         ' CODE as the chosen column and NAME as the lookup field
                                         ' together give the COLUMN_LIST value CODE,NAME asserted
                                         ' below.
                                         cols.Properties.Items.Add("CODE")
                                         cols.SelectedIndex = 0
                                         Boxes.Find(Of TextEdit)(d, "txtLookupField").Text = "NAME"
                                         Boxes.Find(Of MemoEdit)(d, "txttestQuery").Tag = "SELECT CODE, NAME FROM T"
                                         Click(d, "btnSave")
                                         If d.Visible Then d.Close()
                                     End Sub)
            ' This profile handler opens the rule dialog itself, so the frmDynamicIndex handler
            ' above is already registered when that dialog appears.
            b.On(Of frmAddProfile)(Sub(d)
                                       ' barIndependent is a non-public instance property, so it
                                       ' is fetched by reflection; PerformClick on the bar item
                                       ' opens the rule dialog.
                                       CType(d.GetType().GetProperty("barIndependent", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(d), DevExpress.XtraBars.BarButtonItem).PerformClick()
                                       ' Concatenating "" turns a Nothing EXTERNALID into an empty
                                       ' string, which the assert below rejects.
                                       ext = View(d, "gdAssgProp").GetRowCellValue(0, "EXTERNALID") & ""
                                       Click(d, "cmdSave")
                                       If d.Visible Then d.Close()
                                   End Sub)
            Click(f, "cmdEditProf")
            Assert.True(opened)
            Assert.NotEqual("", ext)
            Assert.False(CBool(SqlServerFixture.Scalar("SELECT INDEXRELATION FROM EXT_PROFILE_DETAIL WHERE PROFILEID=@p0", prof)))
            Assert.Equal(pid, SqlServerFixture.Scalar("SELECT PROPERTYIDS FROM EXT_PROFILE_DETAIL WHERE PROFILEID=@p0", prof))
            Assert.Equal("CODE,NAME", SqlServerFixture.Scalar("SELECT COLUMN_LIST FROM EXT_PROFILE_DETAIL WHERE PROFILEID=@p0", prof))

            ' Opened again, the index shows its rule, and Edit index opens that rule; Cancel keeps it.
            Dim rule As String = Nothing
            ' On the second opening only the dialog's rule id is read; Cancel leaves the stored
            ' rule untouched, so the row checked below is still the one saved above.
            b.On(Of frmDynamicIndex)(Sub(d)
                                         rule = d.ruleID
                                         Click(d, "btnCancel")
                                         If d.Visible Then d.Close()
                                     End Sub)
            b.On(Of frmAddProfile)(Sub(d)
                                       ext = View(d, "gdAssgProp").GetRowCellValue(0, "EXTERNALID") & ""
                                       View(d, "gdAssgProp").FocusedRowHandle = 0
                                       ' Edit index acts on the first assigned row focused just
                                       ' before; Save then writes the profile again.
                                       Click(d, "btnEditIndex")
                                       Click(d, "cmdSave")
                                       If d.Visible Then d.Close()
                                   End Sub)
            ' the list is filled again after a save: the profile's row is clicked again
            gvProf.FocusedRowHandle = Rows(gvProf, "PROFILENAME").IndexOf(profile)
            Click(f, "cmdEditProf")
            ' ID is cast to NVARCHAR so it compares as a string with ext and rule; an ID of 12
            ' must show as "12" both in the grid and in the dialog.
            Dim saved As String = CStr(SqlServerFixture.Scalar("SELECT CAST(ID AS NVARCHAR(10)) FROM EXT_PROFILE_DETAIL WHERE PROFILEID=@p0", prof))
            Assert.Equal(saved, ext)
            Assert.Equal(saved, rule)
        End Using
        f.Dispose()
    End Sub
    ' A mask added from the index dialog's mask list is stored as the administrator's own (CUSTOM) regular expression.
    <Fact>
    Public Sub AMaskAddedFromTheIndexDialogIsStored()
        ' The handlers nest: cmdAddProp opens the index dialog, its btnMask opens the mask list,
        ' and that list's btnadd opens the new mask dialog, so all three are registered before the
        ' click.
        Dim mask As String = "m" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim f As frmServer = Open("frmServer_trvLeft_Node7")
        Boxes.Find(Of DevExpress.XtraTab.XtraTabControl)(f, "tcProfileProperty").SelectedTabPage = Boxes.Find(Of DevExpress.XtraTab.XtraTabPage)(f, "XtraTabPage3")
        Using b As New Boxes(DialogResult.Yes)
            b.On(Of frmAddMask)(Sub(d)
                                    Boxes.Find(Of TextEdit)(d, "txtMaskName").Text = mask
                                    Boxes.Find(Of TextEdit)(d, "txtEditMask").Text = "[0-9]{3}"
                                    Boxes.Find(Of TextEdit)(d, "txtSample").Text = "123"
                                    Click(d, "btnOK")
                                    If d.Visible Then d.Close()
                                End Sub)
            b.On(Of frmMaskProp)(Sub(d)
                                     Boxes.Find(Of ComboBoxEdit)(d, "cmbMask").SelectedIndex = 3
                                     Click(d, "btnadd")
                                     If d.Visible Then d.Close()
                                 End Sub)
            b.On(Of frmAddProperties)(Sub(d)
                                          ' The index dialog is closed without its Save, so the
                                          ' mask row checked below comes from the mask dialogs
                                          ' alone.
                                          Click(d, "btnMask")
                                          If d.Visible Then d.Close()
                                      End Sub)
            Click(f, "cmdAddProp")
        End Using
        ' The four columns are joined with "|" and the CUSTOM bit is cast to one character, so a
        ' single string compare covers type, pattern, sample and flag.
        Assert.Equal("RegEx|[0-9]{3}|123|1", SqlServerFixture.Scalar("SELECT MASKTYPE + '|' + EDITMASK + '|' + SAMPLE + '|' + CAST(CUSTOM AS VARCHAR(1)) FROM MASK WHERE MASKNAME=@p0", mask))
        f.Dispose()
    End Sub

    ' A Required box ticked in the profile dialog's assigned indexes is cleared by a click on it, and stays cleared.
    <Fact>
    Public Sub ARequiredTickIsClearedByAClick()
        Dim index As String = "i" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim profile As String = "p" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim f As frmServer = Open("frmServer_trvLeft_Node7")
        Dim tabs As DevExpress.XtraTab.XtraTabControl = Boxes.Find(Of DevExpress.XtraTab.XtraTabControl)(f, "tcProfileProperty")
        Using b As New Boxes(DialogResult.Yes)
            tabs.SelectedTabPage = Boxes.Find(Of DevExpress.XtraTab.XtraTabPage)(f, "XtraTabPage3")
            b.On(Of frmAddProperties)(Sub(d)
                                          Boxes.Find(Of TextEdit)(d, "txtProperty").Text = index
                                          Click(d, "cmdSave")
                                          If d.Visible Then d.Close()
                                      End Sub)
            Click(f, "cmdAddProp")
            Dim pid As String = CStr(SqlServerFixture.Scalar("SELECT PROPERTYID FROM PROPERTIES WHERE PROPERTYNAME=@p0", index))
            tabs.SelectedTabPage = Boxes.Find(Of DevExpress.XtraTab.XtraTabPage)(f, "XtraTabPage1")
            Dim shown As New List(Of Object)
            ' One handler serves both add and edit: the name box is empty only when adding, so
            ' only then is the name typed and the index assigned.
            Dim dialog As Action(Of frmAddProfile) = Sub(d)
                                                         If Boxes.Find(Of TextEdit)(d, "txtProfile").Text = "" Then
                                                             Boxes.Find(Of TextEdit)(d, "txtProfile").Text = profile
                                                             Dim avail As GridView = View(d, "gdAvailProp")
                                                             avail.ClearSelection()
                                                             avail.SelectRow(Rows(avail, "PROPERTYID").IndexOf(pid))
                                                             Click(d, "cmdAdd")
                                                         End If
                                                         ' The Required value is recorded before the click
                                                         ' that toggles it, so the list holds what each
                                                         ' opening displayed.
                                                         shown.Add(View(d, "gdAssgProp").GetRowCellValue(0, "REQUIRED FIELD"))
                                                         ClickCell(Boxes.Find(Of DevExpress.XtraGrid.GridControl)(d, "gdAssgProp"), 0, "REQUIRED FIELD")
                                                         Click(d, "cmdSave")
                                                         If d.Visible Then d.Close()
                                                     End Sub
            b.On(Of frmAddProfile)(dialog)
            Click(f, "cmdAddProf")
            Dim prof As String = CStr(SqlServerFixture.Scalar("SELECT PROFILEID FROM PROFILE WHERE PROFILENAME=@p0", profile))
            Assert.True(CBool(SqlServerFixture.Scalar("SELECT REQUIREDFIELD FROM PROFILEPROPERTIES WHERE PROFILEID=@p0", prof)))
            Dim gvProf As GridView = View(f, "gdProfile")
            gvProf.FocusedRowHandle = Rows(gvProf, "PROFILENAME").IndexOf(profile)
            ' On the edit the same handler finds the stored tick and clicks it off before saving.
            b.On(Of frmAddProfile)(dialog)
            Click(f, "cmdEditProf")
            Assert.False(CBool(SqlServerFixture.Scalar("SELECT REQUIREDFIELD FROM PROFILEPROPERTIES WHERE PROFILEID=@p0", prof)))
            b.On(Of frmAddProfile)(Sub(d)
                                       shown.Add(View(d, "gdAssgProp").GetRowCellValue(0, "REQUIRED FIELD"))
                                       d.Close()
                                   End Sub)
            Click(f, "cmdEditProf")
            ' DBNull counts as false; the three openings must show unticked on the add, the stored
            ' tick on the edit, and the cleared tick on the last opening.
            Assert.Equal(New Object() {False, True, False}, shown.Select(Function(v) CBool(If(IsDBNull(v), False, v))).Cast(Of Object).ToArray)
        End Using
        f.Dispose()
    End Sub

    ' Escape in the rule's test query window cancels it, so the rule dialog takes none of the query's columns.
    <Fact>
    Public Sub EscapeInTheTestQueryWindowCancelsIt()
        Dim result As DialogResult
        ' The handler is given without a dialog type, so it takes the query window;
        ' ProcessDialogKey is protected on Form and is reached by reflection to feed it Escape.
        Using b As New Boxes(Sub(d)
                                 d.GetType().GetMethod("ProcessDialogKey", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(d, {Keys.Escape})
                                 If d.Visible Then d.Close()
                             End Sub)
            Using q As New frmTestQuery
                result = q.ShowDialog()
            End Using
        End Using
        Assert.Equal(DialogResult.Cancel, result)
    End Sub
End Class
