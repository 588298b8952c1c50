' UI tests that drive frmServer's editors against the SQL Server fixture's database and then check
' the rows they saved. Each test opens frmServer at a tree node, registers a handler on a Boxes
' instance for each dialog it expects, and only then clicks the button that opens the first
' dialog. Dialogs can chain: the capture job opens the rule editor, which opens the repository
' picker. Names carry eight hex characters of a fresh GUID, so rows from earlier runs in the
' shared database never match the lookups by name.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports Server_Application

' The rest of the editors as frmServer opens them: a list index's values from a file, a profile's default values
' entered with their index's editors, a copy of an e-mail capture job.
<Collection("db")>
Public Class EditorsLeftoversTests
    Private ReadOnly fx As SqlServerFixture

    Public Sub New(fx As SqlServerFixture)
        Me.fx = fx
        ' xUnit builds a new instance for each test, so the connection and the en-US culture value
        ' are set again before every test, including the one that expects a month-first date
        ' string.
        Connect(fx)
        fx.SetRegistry(Microsoft.Win32.Registry.LocalMachine, "Software\Melranex\DVSB\Server", "LNCULTURE", "en-US")
    End Sub

    ''' <summary>
    ''' Walks the tree depth-first and yields each child before its own descendants, leaving out c
    ''' itself. It is used on the file dialog, whose inner controls can only be found by type.
    ''' </summary>
    Private Shared Function AllControls(ByVal c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    ' A new index saved from the Indexes tab: name, then what set sets in the dialog.
    Private Shared Function NewIndex(ByVal f As frmServer, ByVal b As Boxes, ByVal name As String, ByVal [set] As Action(Of frmAddProperties)) As String
        ' Switches to the indexes page, then registers the frmAddProperties handler before
        ' clicking cmdAddProp, since that click opens the dialog. The caller's set runs after the
        ' name is typed and before cmdSave.
        Boxes.Find(Of DevExpress.XtraTab.XtraTabControl)(f, "tcProfileProperty").SelectedTabPage = Boxes.Find(Of DevExpress.XtraTab.XtraTabPage)(f, "XtraTabPage3")
        b.On(Of frmAddProperties)(Sub(d)
                                      Boxes.Find(Of TextEdit)(d, "txtProperty").Text = name
                                      [set](d)
                                      Click(d, "cmdSave")
                                      ' If the save was refused, the dialog is still visible;
                                      ' closing it lets the click on cmdAddProp return instead of
                                      ' leaving the dialog open.
                                      If d.Visible Then d.Close()
                                  End Sub)
        Click(f, "cmdAddProp")
        ' Reads the id back by name, so the name must be unique in PROPERTIES; the GUID fragment
        ' in each caller's name provides that.
        Return CStr(SqlServerFixture.Scalar("SELECT PROPERTYID FROM PROPERTIES WHERE PROPERTYNAME=@p0", name))
    End Function

    ' A list index takes the distinct values of a file's column (frmPropFromFile, through the file dialog).
    <Fact>
    Public Sub AListIndexTakesItsValuesFromAFile()
        ' The eight-character name serves as both the index name and the temp file's base name.
        Dim index As String = "i" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim file As String = Path.Combine(Path.GetTempPath(), index & ".csv")
        ' Four data rows give two distinct cities, because "Izmir" appears twice and the quoted
        ' field holds a comma. The file must yield exactly "Izmir" and "Ankara, centre", not three
        ' values or a split "Ankara".
        IO.File.WriteAllLines(file, {"CODE,CITY", "1,Izmir", "2,""Ankara, centre""", "3,Izmir"})
        Dim f As frmServer = Open("frmServer_trvLeft_Node7")
        ' Mono's file dialog: the file's path typed into its name box, then Open.
        Using b As New Boxes(Sub(d)
                                 ' The first editable drop-down combo box is the dialog's
                                 ' file-name box, so typing the full path there selects the file.
                                 AllControls(d).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                 ' Mnemonic ampersands are stripped so that a caption such as
                                 ' "&Open" still matches.
                                 AllControls(d).OfType(Of Button).First(Function(x) x.Text.Replace("&", "") = "Open").PerformClick()
                             End Sub, DialogResult.Yes)
            ' frmPropFromFile opens from the index dialog's cmdExternalFile. Its "..." button
            ' opens the file dialog answered above, which loads the columns before CITY is chosen.
            b.On(Of frmPropFromFile)(Sub(d)
                                         ' its controls carry no names: the browse button ("..."), the column list, OK
                                         d.Controls.OfType(Of SimpleButton).First(Function(x) x.Text = "...").PerformClick()
                                         d.Controls.OfType(Of ComboBoxEdit).First.SelectedItem = "CITY"
                                         d.Controls.OfType(Of SimpleButton).First(Function(x) x.Text = "OK").PerformClick()
                                     End Sub)
            ' Radio index 1 makes the index a list, which is what enables taking its values from
            ' an external file.
            Dim pid As String = NewIndex(f, b, index, Sub(d)
                                                          Boxes.Find(Of RadioGroup)(d, "rdgprop").SelectedIndex = 1
                                                          Click(d, "cmdExternalFile")
                                                      End Sub)
            ' The count of 2 confirms that the duplicate Izmir was dropped; the loop then checks
            ' each expected value once.
            Assert.Equal(2, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM PROPERTYVALUE WHERE PROPERTYID=@p0", pid)))
            For Each v As String In {"Ankara, centre", "Izmir"}
                Assert.Equal(1, CInt(SqlServerFixture.Scalar("SELECT COUNT(*) FROM PROPERTYVALUE WHERE PROPERTYID=@p0 AND PROPERTYVALUE=@p1", pid, v)))
            Next
        End Using
        f.Dispose()
        IO.File.Delete(file)
    End Sub

    ' A profile's default value is entered with its index's editor (a date, one of a list's values) and stored as the
    ' client reads it (dates MM/dd/yyyy).
    <Fact>
    Public Sub DefaultValuesAreEnteredWithTheIndexEditors()
        Dim tag As String = Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim f As frmServer = Open("frmServer_trvLeft_Node7")
        Using b As New Boxes(DialogResult.Yes)
            ' The first index is a Date index; the second is a list filled with "beta" and then
            ' "alpha", in that order.
            Dim pDate As String = NewIndex(f, b, "d" & tag, Sub(d) Boxes.Find(Of ComboBoxEdit)(d, "cmbData").SelectedItem = "Date")
            Dim pList As String = NewIndex(f, b, "l" & tag, Sub(d)
                                                                Boxes.Find(Of RadioGroup)(d, "rdgprop").SelectedIndex = 1
                                                                For Each v As String In {"beta", "alpha"}
                                                                    Boxes.Find(Of TextEdit)(d, "txtValue").Text = v
                                                                    Click(d, "cmdAdd")
                                                                Next
                                                            End Sub)
            ' A list index is stored with DATATYPE "Static", and that type decides which editor
            ' the profile grid shows later.
            Assert.Equal("Static", SqlServerFixture.Scalar("SELECT DATATYPE FROM PROPERTIES WHERE PROPERTYID=@p0", pList))
            ' The profile dialog is opened from the first tab page, so that page is selected
            ' before cmdAddProf is clicked.
            Boxes.Find(Of DevExpress.XtraTab.XtraTabControl)(f, "tcProfileProperty").SelectedTabPage = Boxes.Find(Of DevExpress.XtraTab.XtraTabPage)(f, "XtraTabPage1")
            Dim editors As New List(Of Object)
            b.On(Of frmAddProfile)(Sub(d)
                                       Boxes.Find(Of TextEdit)(d, "txtProfile").Text = "p" & tag
                                       Dim avail As GridView = View(d, "gdAvailProp")
                                       ' The selection is cleared first so that only the two new
                                       ' indexes move across when cmdAdd is clicked. Each row is
                                       ' found by the position of its PROPERTYID in the grid's
                                       ' rows.
                                       avail.ClearSelection()
                                       avail.SelectRow(Rows(avail, "PROPERTYID").IndexOf(pDate))
                                       avail.SelectRow(Rows(avail, "PROPERTYID").IndexOf(pList))
                                       Click(d, "cmdAdd")
                                       Dim gv As GridView = View(d, "gdAssgProp")
                                       For Each pid As String In {pDate, pList}
                                           gv.FocusedRowHandle = Rows(gv, "PROPERTYID").IndexOf(pid)
                                           gv.FocusedColumn = gv.Columns("DEFAULT VALUE")
                                           ' ShowEditor creates the cell's in-place editor, and
                                           ' DoEvents lets pending messages run before
                                           ' ActiveEditor is read.
                                           gv.ShowEditor()
                                           Application.DoEvents()
                                           ' editors fills in this order: the DateEdit, then the
                                           ' ComboBoxEdit, then the list editor's items as one
                                           ' string. That is why editors(2) holds the item text.
                                           editors.Add(gv.ActiveEditor)
                                           If TypeOf gv.ActiveEditor Is DateEdit Then
                                               gv.ActiveEditor.EditValue = New Date(2026, 3, 5)
                                           ElseIf TypeOf gv.ActiveEditor Is ComboBoxEdit Then
                                               editors.Add(String.Join(",", CType(gv.ActiveEditor, ComboBoxEdit).Properties.Items.Cast(Of Object)))
                                               gv.ActiveEditor.EditValue = "beta"
                                           End If
                                           ' PostEditor writes the edited value into the grid row
                                           ' before CloseEditor removes the editor; the save then
                                           ' reads the default value from that row.
                                           gv.PostEditor()
                                           gv.CloseEditor()
                                       Next
                                       Click(d, "cmdSave")
                                       If d.Visible Then d.Close()
                                   End Sub)
            Click(f, "cmdAddProf")
            Assert.IsType(Of DateEdit)(editors(0))
            Assert.IsType(Of ComboBoxEdit)(editors(1))
            ' The values were entered as beta then alpha, yet the editor lists them as
            ' "alpha,beta", in sorted order.
            Assert.Equal("alpha,beta", editors(2))
            Dim prof As String = CStr(SqlServerFixture.Scalar("SELECT PROFILEID FROM PROFILE WHERE PROFILENAME=@p0", "p" & tag))
            ' The date set in the editor must come back as text in month/day/year order, not as a
            ' date value.
            Assert.Equal("03/05/2026", SqlServerFixture.Scalar("SELECT DEFAULTVALUE FROM PROFILEPROPERTIES WHERE PROFILEID=@p0 AND PROPERTYID=@p1", prof, pDate))
            Assert.Equal("beta", SqlServerFixture.Scalar("SELECT DEFAULTVALUE FROM PROFILEPROPERTIES WHERE PROFILEID=@p0 AND PROPERTYID=@p1", prof, pList))
        End Using
        f.Dispose()
    End Sub

    ' A rule's attachment folder picked with the box's "..." (the repository picker) is checked when the focus leaves the
    ' box, as the user goes on to Next, and stored as the folder's id.
    <Fact>
    Public Sub AnAttachmentFolderPickedWithTheEllipsisIsStored()
        ' folderId is "FA" followed by the name's eight hex characters; Substring(1, 8) skips the
        ' leading "e".
        Dim name As String = "e" & Guid.NewGuid.ToString("N").Substring(0, 8), folderId As String = "FA" & name.Substring(1, 8)
        ' The folder row must exist so that the id returned by the picker refers to a real folder.
        SqlServerFixture.Scalar("INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME) VALUES (@p0,@p1)", folderId, "Att" & name)
        Dim f As frmServer = Open("frmServer_trvLeft_Node35")
        Using b As New Boxes(DialogResult.Yes)
            ' Answers the repository picker by appending the folder's id and display path to its
            ' lists and closing it with OK. The rule editor then reads the chosen folder from
            ' those lists.
            b.On(Of OpenVault.frmOpenvault)(Sub(v)
                                                v.arrIDPath.Add(folderId)
                                                v.arrNamePath.Add("DV\Att" & name)
                                                v.DialogResult = DialogResult.OK
                                            End Sub)
            b.On(Of frmEmailCaptureRules)(Sub(d)
                                              Boxes.Find(Of TextEdit)(d, "txtRuleName").Text = "attachments"
                                              Boxes.Find(Of CheckEdit)(d, "ckbCaptureAll").Checked = True
                                              ' The Next buttons move through the rule editor's
                                              ' pages, which puts the attachment options in reach.
                                              Click(d, "btnNext2")
                                              Click(d, "btnNext3")
                                              Boxes.Find(Of CheckEdit)(d, "ckbAttachment").Checked = True
                                              Boxes.Find(Of TextEdit)(d, "txtAttachmentName").Text = "scan"
                                              Dim be = Boxes.Find(Of ButtonEdit)(d, "btnAttachmentBrowse")
                                              ' The ellipsis is the Button inside the ButtonEdit's
                                              ' own controls; clicking it opens frmOpenvault.
                                              be.Controls.OfType(Of Button).First.PerformClick()
                                              ' Moving focus off the box triggers its leave check,
                                              ' which turns the picked path into the folder's id
                                              ' before btnClose is clicked.
                                              Boxes.Find(Of SimpleButton)(d, "btnClose").Focus()
                                              Click(d, "btnClose")
                                              If d.Visible Then d.Close()
                                          End Sub)
            ' The job editor opens first, from btnEmailSave. btnAddNewRule inside it opens the
            ' rule editor, and btnFinalSave stores the job together with its rule.
            b.On(Of frmEmailCapture)(Sub(d)
                                         Boxes.Find(Of TextEdit)(d, "txtEmailName").Text = name
                                         Boxes.Find(Of TextEdit)(d, "txtServer").Text = "127.0.0.1"
                                         Boxes.Find(Of TextEdit)(d, "txtUserName").Text = "capture@example.org"
                                         Boxes.Find(Of LookUpEdit)(d, "lkpMailServer").EditValue = 1
                                         Dim folders As ComboBoxEdit = Boxes.Find(Of ComboBoxEdit)(d, "cmbFolder")
                                         ' The folder list is filled by hand with INBOX, and
                                         ' btnNext1 is enabled directly, so no mail server is
                                         ' contacted.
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
        ' The stored location is reached by following the capture name to the job, then to its
        ' rule filling, then to the attachment filling. It only has to begin with the folder's id.
        Assert.StartsWith(folderId, SqlServerFixture.Scalar("SELECT ATTACHMENTSAVELOCATION FROM EMAILCAPTUREFILLING WHERE RULEFILLINGID IN (SELECT RULEFILLINGID FROM EMAILCAPTURERULEFILLING " &
            "WHERE EMAILCAPTUREID IN (SELECT EMAILCAPTUREID FROM EMAILCAPTURE WHERE CAPTURENAME=@p0))", name).ToString)
        f.Dispose()
    End Sub

    ' Copy opens the focused capture job with its values and rules; saved under a new name it is a second job, the
    ' first one unchanged.
    <Fact>
    Public Sub AnEmailCaptureJobIsCopied()
        Dim name As String = "e" & Guid.NewGuid.ToString("N").Substring(0, 8)
        Dim folder As String = "Mail" & name
        ' This folder row backs the PDF path typed into btnEmailPDF below; the path ends in a
        ' backslash.
        SqlServerFixture.Scalar("INSERT INTO FOLDERSTRUCTURE (FOLDERID,FOLDERNAME) VALUES (@p0,@p1)", "FC" & name.Substring(1, 8), folder)
        Dim f As frmServer = Open("frmServer_trvLeft_Node35")
        Using b As New Boxes(DialogResult.Yes)
            b.On(Of frmEmailCaptureRules)(Sub(d)
                                              Boxes.Find(Of TextEdit)(d, "txtRuleName").Text = "all mail"
                                              Boxes.Find(Of CheckEdit)(d, "ckbCaptureAll").Checked = True
                                              Click(d, "btnNext2")
                                              Boxes.Find(Of CheckEdit)(d, "cmbPDF").Checked = True
                                              Boxes.Find(Of Control)(d, "btnEmailPDF").Text = folder & "\"
                                              Boxes.Find(Of TextEdit)(d, "txtFilename").Text = "mail"
                                              Click(d, "btnNext3")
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
            ' The first job's id is kept so the copy can be shown to be a separate row.
            Dim id As Integer = CInt(SqlServerFixture.Scalar("SELECT EMAILCAPTUREID FROM EMAILCAPTURE WHERE CAPTURENAME=@p0", name))
            Dim gv As GridView = View(f, "gdEmailCapture")
            ' Copy acts on the focused row, so focus is set to the row whose CAPTURENAME is the
            ' new job's name.
            gv.FocusedRowHandle = Rows(gv, "CAPTURENAME").IndexOf(name)
            Dim shown As String = Nothing
            ' This handler is registered just before btnCopyJob. It records the name and rule
            ' count the copy dialog opens with, then renames the job and saves it.
            b.On(Of frmEmailCapture)(Sub(d)
                                         shown = Boxes.Find(Of TextEdit)(d, "txtEmailName").Text & "|" & View(d, "gdRulesList").RowCount
                                         Boxes.Find(Of TextEdit)(d, "txtEmailName").Text = name & "c"
                                         Boxes.Find(Of SimpleButton)(d, "btnNext1").Enabled = True
                                         Click(d, "btnNext1")
                                         Click(d, "btnFinalSave")
                                         If d.Visible Then d.Close()
                                     End Sub)
            Click(f, "btnCopyJob")
            ' "name|1" means the copy dialog opened with the original name and its single rule.
            Assert.Equal(name & "|1", shown)
            ' The grid must list the copy after the save, without the form being reopened.
            Assert.Contains(name & "c", Rows(gv, "CAPTURENAME"))
            Dim copy As Integer = CInt(SqlServerFixture.Scalar("SELECT EMAILCAPTUREID FROM EMAILCAPTURE WHERE CAPTURENAME=@p0", name & "c"))
            Assert.NotEqual(id, copy)
            ' Both the original and the copy must keep the rule name and the INBOX folder, which
            ' is stored in OUTBOXFOLDER.
            For Each job As Integer In {id, copy}
                Assert.Equal("all mail", SqlServerFixture.Scalar("SELECT NAME FROM EMAILCAPTURERULEFILLING WHERE EMAILCAPTUREID=@p0", job))
                Assert.Equal("INBOX", SqlServerFixture.Scalar("SELECT OUTBOXFOLDER FROM EMAILCAPTURE WHERE EMAILCAPTUREID=@p0", job))
            Next
            ' An empty Texts is expected, meaning the save and copy run without any message text
            ' being collected.
            Assert.Empty(b.Texts)
        End Using
        f.Dispose()
    End Sub

    ' A DSN chosen in the connection dialog fills in its server and user; Save, stopped for the missing password,
    ' leaves the main window's own connection open.
    <Fact>
    Public Sub SavingADsnLeavesTheMainConnectionOpen()
        ' The registry entries make Sales977 an ODBC data source whose Server value is srv01 and
        ' whose LastUser value is sa.
        fx.SetRegistry(Microsoft.Win32.Registry.LocalMachine, "SOFTWARE\ODBC\ODBC.INI\ODBC Data Sources", "Sales977", "SQL Server")
        fx.SetRegistry(Microsoft.Win32.Registry.LocalMachine, "SOFTWARE\ODBC\ODBC.INI\Sales977", "Server", "srv01")
        fx.SetRegistry(Microsoft.Win32.Registry.LocalMachine, "SOFTWARE\ODBC\ODBC.INI\Sales977", "LastUser", "sa")
        ' Any row left from an earlier run is deleted, so the save starts with Sales977 absent
        ' from DSNCONNECTIONDATA.
        SqlServerFixture.Scalar("DELETE FROM DSNCONNECTIONDATA WHERE DSNNAME='Sales977'")
        ' frmDSNConnection is created and shown directly, not through frmServer.
        Using b As New Boxes, d As New frmDSNConnection
            d.Show()
            ' Picking the DSN must fill the server and user boxes from its registry values.
            Boxes.Find(Of ComboBoxEdit)(d, "cmbDsnList").SelectedItem = "Sales977"
            Assert.Equal("srv01|sa", Boxes.Find(Of TextEdit)(d, "txtSqlServerName").Text & "|" & Boxes.Find(Of TextEdit)(d, "txtUserName").Text)
            Click(d, "btnSave")
            ' The save must produce exactly one message, whose text is what MainModule's Message
            ' returns for "EXT5", obtained through reflection.
            Assert.Equal({CStr(MainModule.GetMethod("Message").Invoke(Nothing, {"EXT5"}))}, b.Texts)
        End Using
        ' Even though the DSN save stops, objDB's blnConOpen must still be True.
        Assert.True(CType(M("objDB"), DBOperation.clsSQLDBOperation).blnConOpen)
    End Sub
End Class
