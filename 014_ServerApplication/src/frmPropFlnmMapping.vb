' Edits how one profile maps document properties into a file name, description, note, base folder
' and dynamic sub-folder path, and keeps each mapping as a row of a DataTable that the caller
' passes in. The constructor receives the profile id, the property list and that table. Load
' builds an insert menu from the property list, then fills the boxes by turning stored property
' ids back into "<<name>>" placeholders with Convert_PropID_NAME. Menu clicks append placeholders
' to whichever box last took focus, which the Enter handlers track in focused_control. Save
' validates the input, converts placeholders to ids with Convert_Propname_ID, and adds, updates or
' removes rows in the caller's own table object before closing with OK.
Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Controls
Imports OpenVault
Partial Public Class frmPropFlnmMapping
    ''' <summary>
    ''' Profile being edited. Save writes it into PROFILEID of new rows, and it is compared with
    ''' "PF0001", for which save refuses a base location.
    ''' </summary>
    Public strprofileid As String
    ''' <summary>
    ''' The caller's table, held by reference. Rows are keyed by MAPPEDTO (FLNAME, FLDESC, FLNOTE,
    ''' BASLOC, DYNLOC), and every lookup here acts only on the first row found for a key.
    ''' </summary>
    Private dtprofMap1 As DataTable
    ''' <summary>
    ''' Each entry is a string split on "♠": part 0 is the id, part 1 the display name, part 2 a
    ''' flag that CheckMandatoryField compares with True, and part 3 the type, where "Date" enables
    ''' the date-part suffixes. Load and both converters skip entries that do not split into exactly
    ''' four parts.
    ''' </summary>
    Private ARRPROPLIST As ArrayList
    ''' <summary>
    ''' Box that receives text inserted by menu clicks. The four Enter handlers set it, and Load
    ''' sets it to the file name box at the start.
    ''' </summary>
    Dim focused_control As Control
    ''' <summary>
    ''' Folder picker. btnBaseLocation_ButtonClick disposes the current instance and creates a new
    ''' one on every ellipsis click.
    ''' </summary>
    Private WithEvents frmOpVault As New frmOpenvault
    ''' <summary>
    ''' Fixed date/time placeholders, filled during Load. CheckMandatoryField accepts any
    ''' dynamic-location segment that equals or contains one of them.
    ''' </summary>
    Dim arrStatictags As New ArrayList

    ''' <summary>
    ''' Any failed check shows a warning and returns with the dialog still open. An exception is
    ''' logged and also leaves DialogResult unset, so the dialog closes with OK only after a full
    ''' pass.
    ''' </summary>
    Private Sub btnsave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnsave.Click
        Try


            ' A dynamic sub-path is only meaningful under a base folder, so it cannot be saved
            ' without one.
            If btnBaseLocation.Text.Trim = "" And txtDynLocation.Text.Trim <> "" Then
                XtraMessageBox.Show(Message("DP0010"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            ' For profile "PF0001" a base location is rejected outright, before the restriction
            ' check below.
            If strprofileid = "PF0001" And btnBaseLocation.Text.Trim <> "" Then
                XtraMessageBox.Show(Message("DP0011"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Tag holds the base folder's id path, and GetFileName takes its last segment (e.g.
            ' "A\B\C" gives "C"), so only the chosen folder itself is checked. When that folder is
            ' restricted, a dynamic path is required and must pass CheckMandatoryField.
            If IsCabinetRestricted(System.IO.Path.GetFileName(btnBaseLocation.Tag)) Then

                If txtDynLocation.Text.Trim = "" Then
                    XtraMessageBox.Show(Message("DP002"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If

                ' The dynamic path must contain at least one date/time tag or one property whose
                ' flag is True.
                If Not CheckMandatoryField(txtDynLocation.Text.Trim()) Then
                    XtraMessageBox.Show(Message("DP001"), GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If

            End If

            ' With an empty table every non-empty field becomes a new row with MAPID "-1". FORMAT
            ' holds the id form from Convert_Propname_ID, and FORMATNAME holds the text as shown
            ' to the user.
            If dtprofMap1.Rows.Count = 0 Then
                If txtFileName.Text.Trim <> "" Then
                    Dim dr As DataRow
                    dr = dtprofMap1.NewRow()
                    dr.Item("MAPID") = "-1"
                    dr.Item("PROFILEID") = strprofileid
                    dr.Item("MAPPEDTO") = "FLNAME"
                    ' Placeholders such as "<<name>>" are stored in FORMAT as ids. Load turns them
                    ' back into names for display.
                    Dim strvalue As String = Convert_Propname_ID(txtFileName.Text.Trim)
                    dr.Item("FORMAT") = strvalue
                    dr.Item("FORMATNAME") = txtFileName.Text.Trim
                    dr.Item("LOCKED") = chklockflnm.Checked
                    dtprofMap1.Rows.Add(dr)
                End If
                If txtFileDesc.Text.Trim <> "" Then
                    Dim dr As DataRow
                    dr = dtprofMap1.NewRow()
                    dr.Item("MAPID") = "-1"
                    dr.Item("PROFILEID") = strprofileid
                    dr.Item("MAPPEDTO") = "FLDESC"
                    dr.Item("FORMATNAME") = txtFileDesc.Text.Trim
                    Dim strvalue As String = Convert_Propname_ID(txtFileDesc.Text.Trim)
                    dr.Item("FORMAT") = strvalue
                    dr.Item("LOCKED") = chklockfiledesc.Checked
                    dtprofMap1.Rows.Add(dr)
                End If
                If txtDocnote.Text.Trim <> "" Then
                    Dim dr As DataRow
                    dr = dtprofMap1.NewRow()
                    dr.Item("MAPID") = "-1"
                    dr.Item("PROFILEID") = strprofileid
                    dr.Item("MAPPEDTO") = "FLNOTE"
                    dr.Item("FORMATNAME") = txtDocnote.Text.Trim
                    Dim strvalue As String = Convert_Propname_ID(txtDocnote.Text.Trim)
                    dr.Item("FORMAT") = strvalue
                    dr.Item("LOCKED") = chklockdocnotes.Checked
                    dtprofMap1.Rows.Add(dr)
                End If
                ' The base location row stores the id path (Tag) in FORMAT and the shown name path
                ' in FORMATNAME. Both location rows are saved as locked regardless of any
                ' checkbox.
                If btnBaseLocation.Text.Trim <> "" Then
                    Dim dr As DataRow
                    dr = dtprofMap1.NewRow()
                    dr.Item("MAPID") = "-1"
                    dr.Item("PROFILEID") = strprofileid
                    dr.Item("MAPPEDTO") = "BASLOC"
                    dr.Item("FORMATNAME") = btnBaseLocation.Text
                    dr.Item("FORMAT") = btnBaseLocation.Tag
                    dr.Item("LOCKED") = True
                    dtprofMap1.Rows.Add(dr)
                End If
                If txtDynLocation.Text.Trim <> "" Then
                    Dim dr As DataRow
                    dr = dtprofMap1.NewRow()
                    dr.Item("MAPID") = "-1"
                    dr.Item("PROFILEID") = strprofileid
                    dr.Item("MAPPEDTO") = "DYNLOC"
                    Dim strvalue As String = Convert_Propname_ID(txtDynLocation.Text.Trim)
                    dr.Item("FORMATNAME") = txtDynLocation.Text
                    dr.Item("FORMAT") = strvalue
                    dr.Item("LOCKED") = True
                    dtprofMap1.Rows.Add(dr)
                End If
            Else
                ' For existing mappings, the row of each field that is now empty is dropped first,
                ' and then rows are updated or added for fields that still have text. Because
                ' removal comes first, the update branches below only ever find rows for non-empty
                ' fields.
                If txtFileDesc.Text.Trim = "" Then
                    Dim dr() As DataRow = dtprofMap1.Select("MAPPEDTO='" & "FLDESC" & "'")
                    If dr.Count > 0 Then
                        ' Rows.Remove detaches the row instead of marking it deleted. The
                        ' AcceptChanges that follows commits every pending change in the table, so
                        ' rows the caller had added or edited before opening the dialog also
                        ' become Unchanged.
                        dtprofMap1.Rows.Remove(dr(0))
                        dtprofMap1.AcceptChanges()    'For Reset the Dataset
                    End If
                End If
                If txtDocnote.Text.Trim = "" Then
                    Dim dr() As DataRow = dtprofMap1.Select("MAPPEDTO='" & "FLNOTE" & "'")
                    If dr.Count > 0 Then
                        dtprofMap1.Rows.Remove(dr(0))
                        dtprofMap1.AcceptChanges()    'For Reset the Dataset
                    End If
                End If
                If txtFileName.Text.Trim = "" Then
                    Dim dr() As DataRow = dtprofMap1.Select("MAPPEDTO='" & "FLNAME" & "'")
                    If dr.Count > 0 Then
                        dtprofMap1.Rows.Remove(dr(0))
                        dtprofMap1.AcceptChanges()    'For Reset the Dataset
                    End If
                End If
                ' The dynamic and base location rows are removed independently, so clearing only
                ' the base box keeps a DYNLOC row. The validation at the top rejects that
                ' combination before this point.
                If txtDynLocation.Text.Trim = "" Then
                    Dim dr() As DataRow = dtprofMap1.Select("MAPPEDTO='" & "DYNLOC" & "'")
                    If dr.Count > 0 Then
                        dtprofMap1.Rows.Remove(dr(0))
                        dtprofMap1.AcceptChanges()    'For Reset the Dataset
                    End If
                End If
                If btnBaseLocation.Text.Trim = "" Then
                    Dim dr() As DataRow = dtprofMap1.Select("MAPPEDTO='" & "BASLOC" & "'")
                    If dr.Count > 0 Then
                        dtprofMap1.Rows.Remove(dr(0))
                        dtprofMap1.AcceptChanges()    'For Reset the Dataset
                    End If
                End If

                ' An existing row gets its text, id form and lock flag rewritten in place and
                ' keeps its MAPID. Otherwise a row is added only when the box has text.
                Dim drRow() As DataRow = dtprofMap1.Select("MAPPEDTO='" & "FLDESC" & "'")
                If drRow.Count > 0 Then
                    drRow(0).Item("FORMATNAME") = txtFileDesc.Text.Trim
                    Dim strvalue As String = Convert_Propname_ID(txtFileDesc.Text.Trim)
                    drRow(0).Item("FORMAT") = strvalue
                    drRow(0).Item("LOCKED") = chklockfiledesc.Checked
                Else
                    If txtFileDesc.Text.Trim <> "" Then
                        Dim dr As DataRow
                        dr = dtprofMap1.NewRow()
                        dr.Item("MAPID") = "-1"
                        dr.Item("PROFILEID") = strprofileid
                        dr.Item("MAPPEDTO") = "FLDESC"
                        Dim strvalue As String = Convert_Propname_ID(txtFileDesc.Text.Trim)
                        dr.Item("FORMAT") = strvalue
                        dr.Item("FORMATNAME") = txtFileDesc.Text.Trim
                        dr.Item("LOCKED") = chklockfiledesc.Checked
                        dtprofMap1.Rows.Add(dr)
                    End If
                End If
                ' Same update-or-insert rule for the note.
                Dim drfilenote() As DataRow = dtprofMap1.Select("MAPPEDTO='" & "FLNOTE" & "'")
                If drfilenote.Count > 0 Then
                    drfilenote(0).Item("FORMATNAME") = txtDocnote.Text.Trim
                    Dim strvalue As String = Convert_Propname_ID(txtDocnote.Text.Trim)
                    drfilenote(0).Item("FORMAT") = strvalue
                    drfilenote(0).Item("LOCKED") = chklockdocnotes.Checked
                Else
                    If txtDocnote.Text.Trim <> "" Then
                        Dim dr As DataRow
                        dr = dtprofMap1.NewRow()
                        dr.Item("MAPID") = "-1"
                        dr.Item("PROFILEID") = strprofileid
                        dr.Item("MAPPEDTO") = "FLNOTE"
                        Dim strvalue As String = Convert_Propname_ID(txtDocnote.Text.Trim)
                        dr.Item("FORMAT") = strvalue
                        dr.Item("FORMATNAME") = txtDocnote.Text.Trim
                        dr.Item("LOCKED") = chklockdocnotes.Checked
                        dtprofMap1.Rows.Add(dr)
                    End If
                End If

                ' Same update-or-insert rule for the file name.
                Dim drFlnm() As DataRow = dtprofMap1.Select("MAPPEDTO='" & "FLNAME" & "'")
                If drFlnm.Count > 0 Then
                    drFlnm(0).Item("FORMATNAME") = txtFileName.Text.Trim
                    Dim strvalue As String = Convert_Propname_ID(txtFileName.Text.Trim)
                    drFlnm(0).Item("FORMAT") = strvalue
                    drFlnm(0).Item("LOCKED") = chklockflnm.Checked
                Else
                    If txtFileName.Text.Trim <> "" Then
                        Dim dr As DataRow
                        dr = dtprofMap1.NewRow()
                        dr.Item("MAPID") = "-1"
                        dr.Item("PROFILEID") = strprofileid
                        dr.Item("MAPPEDTO") = "FLNAME"
                        dr.Item("FORMATNAME") = txtFileName.Text.Trim
                        Dim strvalue As String = Convert_Propname_ID(txtFileName.Text.Trim)
                        dr.Item("FORMAT") = strvalue
                        dr.Item("LOCKED") = chklockflnm.Checked
                        dtprofMap1.Rows.Add(dr)
                    End If
                End If

                ' The dynamic location row is always locked, whether it is updated or inserted.
                Dim drDynLoc() As DataRow = dtprofMap1.Select("MAPPEDTO='" & "DYNLOC" & "'")
                If drDynLoc.Count > 0 Then
                    Dim strvalue As String = Convert_Propname_ID(txtDynLocation.Text.Trim)
                    drDynLoc(0).Item("FORMATNAME") = txtDynLocation.Text.Trim
                    drDynLoc(0).Item("FORMAT") = strvalue
                    drDynLoc(0).Item("LOCKED") = True
                Else
                    If txtDynLocation.Text.Trim <> "" Then
                        Dim dr As DataRow
                        dr = dtprofMap1.NewRow()
                        dr.Item("MAPID") = "-1"
                        dr.Item("PROFILEID") = strprofileid
                        dr.Item("MAPPEDTO") = "DYNLOC"
                        Dim strvalue As String = Convert_Propname_ID(txtDynLocation.Text.Trim)
                        dr.Item("FORMATNAME") = txtDynLocation.Text
                        dr.Item("FORMAT") = strvalue
                        dr.Item("LOCKED") = True
                        dtprofMap1.Rows.Add(dr)
                    End If
                End If

                ' The base location row takes its FORMAT from the Tag set by the picker or by
                ' Load, so FORMAT and FORMATNAME stay consistent only if Text and Tag were set
                ' together.
                Dim drBasLoc() As DataRow = dtprofMap1.Select("MAPPEDTO='" & "BASLOC" & "'")
                If drBasLoc.Count > 0 Then
                    drBasLoc(0).Item("FORMATNAME") = btnBaseLocation.Text
                    drBasLoc(0).Item("FORMAT") = btnBaseLocation.Tag
                    drBasLoc(0).Item("LOCKED") = True
                Else
                    If btnBaseLocation.Text.Trim <> "" Then
                        Dim dr As DataRow
                        dr = dtprofMap1.NewRow()
                        dr.Item("MAPID") = "-1"
                        dr.Item("PROFILEID") = strprofileid
                        dr.Item("MAPPEDTO") = "BASLOC"
                        dr.Item("FORMATNAME") = btnBaseLocation.Text
                        dr.Item("FORMAT") = btnBaseLocation.Tag
                        dr.Item("LOCKED") = True
                        dtprofMap1.Rows.Add(dr)
                    End If
                End If
            End If



            ' Setting DialogResult closes the modal dialog. The caller then reads the edited rows
            ' from the table it passed in.
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True as soon as one "\"-separated segment qualifies. For example,
    ''' "&lt;&lt;Client&gt;&gt;\&lt;&lt;YYYY&gt;&gt;" passes on its second segment even when
    ''' Client's flag is not True.
    ''' </summary>
    Private Function CheckMandatoryField(strval As String) As Boolean
        CheckMandatoryField = False
        Try
            ' Segments come from the "\" separators that btnFolderSeprt inserts. Empty segments
            ' from a leading, trailing or doubled separator are skipped.
            Dim afstr() As String = strval.Split("\")
            For Each strname As String In afstr
                If strname <> "" Then
                    Dim strtosearch As String = strname
                    ' The exact match is tried first, then a substring match, so a segment such as
                    ' "Inv<<YYYY>>" also qualifies through "<<YYYY>>".
                    If arrStatictags.Contains(strtosearch) Then
                        CheckMandatoryField = True
                        Exit Function
                    Else
                        For Each str11 As String In arrStatictags
                            If strtosearch.Contains(str11) Then

                                CheckMandatoryField = True
                                Exit Function
                            End If
                        Next
                    End If


                    ' Placeholder markers are stripped, so "<<Client: YYYY>>" becomes "Client:
                    ' YYYY", and the suffix loop below then leaves "Client".
                    strtosearch = strname.Replace("\", "").Replace(">>", "").Replace("<<", "")
                    ' A date field picked with a suffix such as ": YYYY" is looked up by its name.
                    For Each strsfx As String In {": Date", ": DD", ": MMM", ": MM", ": YYYY"}
                        If strtosearch.EndsWith(strsfx) Then
                            ' Only the first matching suffix is removed. Because ": YYYY" and ":
                            ' MMM" are tested as whole suffixes, "Client: MMM" cannot lose only ":
                            ' MM".
                            strtosearch = strtosearch.Substring(0, strtosearch.Length - strsfx.Length)
                            Exit For
                        End If
                    Next
                    If strtosearch <> "" Then
                        ' Wrapping the name in separators means it must equal a whole field.
                        ' "♠Client♠" matches an entry named "Client" but not one named "Client
                        ' Id".
                        Dim result = From items In ARRPROPLIST Where items.ToString.Contains("♠" & strtosearch & "♠") Select items
                        If Not result Is Nothing Then
                            For Each str As String In result
                                If str <> "" Then

                                    ' The first matching entry whose part 2 compares equal to True
                                    ' ends the search with True. An exception anywhere in this
                                    ' function is logged, and the function returns False.
                                    If str.Split("♠")(2) = True Then
                                        CheckMandatoryField = True
                                        Exit Function
                                    End If
                                End If

                            Next
                        End If
                    End If


                End If
            Next
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Turns placeholders into stored ids. For example, with the entry "P7♠Invoice Date♠True♠Date",
    ''' the text "&lt;&lt;Invoice Date: YYYY&gt;&gt;\&lt;&lt;DD&gt;&gt;" becomes "P7:
    ''' YYYY\&lt;&lt;DD&gt;&gt;". Static tags and unknown names pass through unchanged. On an
    ''' exception the partly converted string is returned.
    ''' </summary>
    Private Function Convert_Propname_ID(strval As String) As String
        Try
            ' Entries are applied in list order. Each replacement acts on the result of the
            ' previous ones.
            For i As Integer = 0 To ARRPROPLIST.Count - 1
                Dim afstring() As String = ARRPROPLIST.Item(i).ToString.Split("♠")
                If afstring.Count = 4 Then
                    If afstring(3) = "Date" Then
                        ' Every pattern includes the closing ">>", so ": MM>>" cannot match inside
                        ' ": MMM>>" and the order of these replacements does not matter.
                        strval = strval.Replace("<<" & afstring(1) & ": DD>>", afstring(0) & ": DD")
                        strval = strval.Replace("<<" & afstring(1) & ": MM>>", afstring(0) & ": MM")
                        strval = strval.Replace("<<" & afstring(1) & ": MMM>>", afstring(0) & ": MMM")
                        strval = strval.Replace("<<" & afstring(1) & ": YYYY>>", afstring(0) & ": YYYY")
                        strval = strval.Replace("<<" & afstring(1) & ": Date>>", afstring(0) & ": Date")
                        strval = strval.Replace("<<" & afstring(1) & ">>", afstring(0))
                    Else
                        strval = strval.Replace("<<" & afstring(1) & ">>", afstring(0))
                    End If

                End If
            Next
            Return strval
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
            Return strval
        End Try
    End Function
    ''' <summary>
    ''' Reverses Convert_Propname_ID for display, returning "" for empty input. Any occurrence of an
    ''' id's characters in the stored text is turned into a placeholder, whether or not it came from
    ''' one.
    ''' </summary>
    Private Function Convert_PropID_NAME(strval As String) As String
        Try
            If strval = "" Then Return ""
            ' Longer ids are replaced first, so an id that is a prefix of another cannot break it up.
            Dim arrById As List(Of Object) = ARRPROPLIST.Cast(Of Object).OrderByDescending(Function(o) o.ToString.Split("♠")(0).Length).ToList()
            ' Iterates the list sorted by id length, longest first, instead of ARRPROPLIST itself.
            ' The list order is left untouched.
            For i As Integer = 0 To arrById.Count - 1
                Dim afstring() As String = arrById(i).ToString.Split("♠")
                If afstring.Count = 4 Then
                    If afstring(3) = "Date" Then
                        strval = strval.Replace(afstring(0) & ": DD", "<<" & afstring(1) & ": DD>>")
                        ' ": MMM" is replaced before ": MM". Otherwise "P7: MMM" would become
                        ' "<<Invoice Date: MM>>M".
                        strval = strval.Replace(afstring(0) & ": MMM", "<<" & afstring(1) & ": MMM>>")
                        strval = strval.Replace(afstring(0) & ": MM", "<<" & afstring(1) & ": MM>>")
                        strval = strval.Replace(afstring(0) & ": YYYY", "<<" & afstring(1) & ": YYYY>>")
                        strval = strval.Replace(afstring(0) & ": Date", "<<" & afstring(1) & ": Date>>")
                        ' After the suffixed forms have been consumed, any bare id that remains
                        ' becomes the plain "<<name>>" placeholder.
                        strval = strval.Replace(afstring(0), "<<" & afstring(1) & ">>")
                    Else
                        strval = strval.Replace(afstring(0), "<<" & afstring(1) & ">>")
                    End If
                End If
            Next
            Return strval
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
            Return strval
        End Try

    End Function

    ''' <summary>
    ''' The table is changed only in btnsave_Click, so Cancel leaves the caller's rows as they were.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Shared click handler for the property menu buttons built in Load. It inserts the caption,
    ''' which is exactly the "&lt;&lt;name&gt;&gt;" or "&lt;&lt;name: suffix&gt;&gt;" text that
    ''' Convert_Propname_ID recognises, not the Tag.
    ''' </summary>
    Private Sub barbtnitem_itemclick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        Try
            Menuclick_FileDescNotesFormat(e.Item.Caption)
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Appends at the end of the tracked box, not at the caret. If focused_control is none of the
    ''' four boxes, nothing is inserted.
    ''' </summary>
    Private Function Menuclick_FileDescNotesFormat(str As String)
        Try

            If focused_control Is txtFileName Then

                txtFileName.Text = txtFileName.Text + str

            ElseIf focused_control Is txtDocnote Then
                txtDocnote.Text = txtDocnote.Text + str

            ElseIf focused_control Is txtFileDesc Then
                txtFileDesc.Text = txtFileDesc.Text + str
            ElseIf focused_control Is txtDynLocation Then
                txtDynLocation.Text = txtDynLocation.Text + str
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' The menu must be built before the stored rows are shown, and arrStatictags must be filled
    ''' here because save relies on it through CheckMandatoryField.
    ''' </summary>
    Private Sub frmPropFlnmMapping_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            LoadApplicationIcon(Me)
            ' A date entry gets a submenu titled "<<name>>" with five suffix buttons, and any
            ' other entry gets a single button. Only the buttons are wired to
            ' barbtnitem_itemclick.
            For i As Integer = 0 To ARRPROPLIST.Count - 1
                Dim afstring() As String = ARRPROPLIST.Item(i).ToString.Split("♠")
                If afstring.Count = 4 Then
                    If afstring(3) = "Date" Then
                        Dim Datebtn As New DevExpress.XtraBars.BarSubItem(Me.BarManager1, "<<" & afstring(1) & ">>")
                        Datebtn.Tag = afstring(0)
                        tbstIndex.AddItem(Datebtn)

                        Dim datebtnitem1 As New BarButtonItem(Me.BarManager1, "<<" & afstring(1) & ": Date>>")
                        datebtnitem1.Tag = afstring(0) & "(Date)"
                        Datebtn.AddItem(datebtnitem1)
                        AddHandler datebtnitem1.ItemClick, AddressOf barbtnitem_itemclick


                        Dim datebtnitem2 As New BarButtonItem(Me.BarManager1, "<<" & afstring(1) & ": DD>>")
                        datebtnitem2.Tag = afstring(0) & "(DD)"
                        Datebtn.AddItem(datebtnitem2)
                        AddHandler datebtnitem2.ItemClick, AddressOf barbtnitem_itemclick

                        Dim datebtnitem3 As New BarButtonItem(Me.BarManager1, "<<" & afstring(1) & ": MM>>")
                        datebtnitem3.Tag = afstring(0) & "(MM)"
                        Datebtn.AddItem(datebtnitem3)
                        AddHandler datebtnitem3.ItemClick, AddressOf barbtnitem_itemclick

                        Dim datebtnitem4 As New BarButtonItem(Me.BarManager1, "<<" & afstring(1) & ": MMM>>")
                        datebtnitem4.Tag = afstring(0) & "(MMM)"
                        Datebtn.AddItem(datebtnitem4)
                        AddHandler datebtnitem4.ItemClick, AddressOf barbtnitem_itemclick

                        Dim datebtnitem5 As New BarButtonItem(Me.BarManager1, "<<" & afstring(1) & ": YYYY>>")
                        datebtnitem5.Tag = afstring(0) & "(YYYY)"
                        Datebtn.AddItem(datebtnitem5)
                        AddHandler datebtnitem5.ItemClick, AddressOf barbtnitem_itemclick

                    Else
                        Dim btn As New BarButtonItem(Me.BarManager1, "<<" & afstring(1) & ">>")
                        btn.Tag = afstring(0)
                        tbstIndex.AddItem(btn)
                        AddHandler btn.ItemClick, AddressOf barbtnitem_itemclick
                    End If
                End If
            Next

            ' These are the same strings the fixed pop-up buttons insert. Both converters leave
            ' them as literal text.
            arrStatictags.Add("<<DDMMYYYY>>")
            arrStatictags.Add("<<MMDDYYYY>>")
            arrStatictags.Add("<<YYYYMMDD>>")
            arrStatictags.Add("<<DD>>")
            arrStatictags.Add("<<DDD>>")
            arrStatictags.Add("<<MM>>")
            arrStatictags.Add("<<MMM>>")
            arrStatictags.Add("<<YY>>")
            arrStatictags.Add("<<YYYY>>")
            arrStatictags.Add("<<HHmmss>>")
            arrStatictags.Add("<<hhmmsstt>>")
            arrStatictags.Add("<<HH>>")
            arrStatictags.Add("<<hh>>")
            arrStatictags.Add("<<mm>>")
            arrStatictags.Add("<<ss>>")
            arrStatictags.Add("<<tt>>")

            ' Each row fills its box in a single pass. If a key has more than one row, the last
            ' one read wins.
            For Each r1 As DataRow In dtprofMap1.Rows
                If r1.Item("MAPPEDTO").ToString = "FLDESC" Then
                    txtFileDesc.Text = Convert_PropID_NAME(r1.Item("FORMAT").ToString)
                End If
                If r1.Item("MAPPEDTO").ToString = "FLNOTE" Then
                    txtDocnote.Text = Convert_PropID_NAME(r1.Item("FORMAT").ToString)
                End If
                If r1.Item("MAPPEDTO").ToString = "FLNAME" Then
                    txtFileName.Text = Convert_PropID_NAME(r1.Item("FORMAT").ToString)
                End If
                If r1.Item("MAPPEDTO").ToString = "BASLOC" Then
                    ' The GetPath result is read as two parts split on ">": the part before the
                    ' first ">" becomes the Tag (id path), and the next part becomes the shown
                    ' text. A result containing "FALSE" sends the code through a check by the
                    ' stored name path instead.
                    Dim str As String = GetPath(System.IO.Path.GetFileName(r1.Item("FORMAT").ToString), "N")
                    If (str.Contains("FALSE")) Then
                        ' If the stored name path no longer resolves, the base location is cleared
                        ' with a warning. Otherwise its id is looked up again from that name path
                        ' and the id path is refreshed.
                        If CStr(IsFileFolderExistByPath(r1.Item("FORMATNAME").ToString)) = "False" Then
                            XtraMessageBox.Show("The base location does not exist anymore. Specify a valid location", GalbeRio.ModMain.strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            btnBaseLocation.Text = ""
                            btnBaseLocation.ToolTip = ""
                            btnBaseLocation.Tag = ""
                        Else
                            ' Single quotes are doubled so that the name path stays inside the SQL
                            ' string literal.
                            str = GetPath(objDB.cmdExecuteScalar("SELECT DBO.IDFROMPATH('" & r1.Item("FORMATNAME").ToString.Replace("'", "''") & "')", False).ToString, "N")
                            btnBaseLocation.Text = str.Split(">")(1)
                            btnBaseLocation.ToolTip = str.Split(">")(1)
                            btnBaseLocation.Tag = str.Split(">")(0)
                        End If
                    Else
                        btnBaseLocation.Text = str.Split(">")(1)
                        btnBaseLocation.ToolTip = str.Split(">")(1)
                        btnBaseLocation.Tag = str.Split(">")(0)
                    End If

                End If
                If r1.Item("MAPPEDTO").ToString = "DYNLOC" Then
                    txtDynLocation.Text = Convert_PropID_NAME(r1.Item("FORMAT").ToString)
                End If

            Next

            ' Save rejects a dynamic path without a base location, so it is cleared here to match.
            If btnBaseLocation.Text = "" Then
                txtDynLocation.Text = ""
            End If

            ' Focus may not take effect before the form is shown, so the tracked control is set
            ' directly instead of relying on txtFileName_Enter.
            txtFileName.Focus()
            focused_control = txtFileName
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Asks DBO.IDFROMPATH for the id of a name path and treats "-1" as not found. Load passes a
    ''' FORMATNAME value here. On an exception it logs through WriteLog and returns the default
    ''' False.
    ''' </summary>
    Public Function IsFileFolderExistByPath(strFileID As String) As Boolean
        Try
            If (objDB.cmdExecuteScalar("SELECT DBO.IDFROMPATH('" & Replace(strFileID, "'", "''") & "')", False)) = "-1" Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try

    End Function
    ''' <summary>
    ''' Only the three-argument constructor sets the profile id, property list and table that Load
    ''' and save need.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The table and list are kept by reference, so rows changed by save are visible to the caller
    ''' through its own variable.
    ''' </summary>
    Sub New(strprofid As String, arrProp As ArrayList, ByRef dtprofMap As DataTable)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        strprofileid = strprofid
        ARRPROPLIST = arrProp
        dtprofMap1 = dtprofMap
    End Sub

    ''' <summary>
    ''' Each Enter handler records the box that receives menu insertions. Moving focus to a menu
    ''' does not reset it.
    ''' </summary>
    Private Sub txtDocnote_Enter(sender As Object, e As EventArgs) Handles txtDocnote.Enter
        Try
            focused_control = txtDocnote
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Tracks the description box for insertions.
    ''' </summary>
    Private Sub txtFileDesc_Enter(sender As Object, e As EventArgs) Handles txtFileDesc.Enter
        Try
            focused_control = txtFileDesc
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Tracks the file name box for insertions.
    ''' </summary>
    Private Sub txtFileName_Enter(sender As Object, e As EventArgs) Handles txtFileName.Enter
        Try
            focused_control = txtFileName
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Each fixed date/time button inserts one static tag into the tracked box. These exact strings
    ''' are the ones listed in arrStatictags.
    ''' </summary>
    Private Sub popbtnDDMMYYYY_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popbtnDDMMYYYY.ItemClick
        Try
            Menuclick_FileDescNotesFormat("<<DDMMYYYY>>")
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnMMDDYYYY_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popbtnMMDDYYYY.ItemClick
        Try
            Menuclick_FileDescNotesFormat("<<MMDDYYYY>>")
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnYYYYMMDD_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popbtnYYYYMMDD.ItemClick
        Try
            Menuclick_FileDescNotesFormat("<<YYYYMMDD>>")
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnDD_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popbtnDD.ItemClick
        Try
            Menuclick_FileDescNotesFormat("<<DD>>")
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnDDD_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popbtnDDD.ItemClick
        Try
            Menuclick_FileDescNotesFormat("<<DDD>>")
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnMM_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popbtnMM.ItemClick
        Try
            Menuclick_FileDescNotesFormat("<<MM>>")
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnMMM_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popbtnMMM.ItemClick
        Try
            Try
                Menuclick_FileDescNotesFormat("<<MMM>>")
            Catch ex As Exception
                GalbeRio.ModMain.WriteLogServer(ex.ToString)
                If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
            End Try
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnYY_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popbtnYY.ItemClick
        Try
            Menuclick_FileDescNotesFormat("<<YY>>")
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnYYYY_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popbtnYYYY.ItemClick
        Try
            Menuclick_FileDescNotesFormat("<<YYYY>>")
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnHHmmss_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popbtnHHmmss.ItemClick
        Try
            Menuclick_FileDescNotesFormat("<<HHmmss>>")
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnhhmmsstt_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popbtnhhmmsstt.ItemClick
        Try
            Menuclick_FileDescNotesFormat("<<hhmmsstt>>")
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnHH_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popbtnHH.ItemClick
        Try
            Menuclick_FileDescNotesFormat("<<HH>>")
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnhh1_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popbtnhh1.ItemClick
        Try
            Menuclick_FileDescNotesFormat("<<hh>>")
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnmm1_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popbtnmm1.ItemClick
        Try
            Menuclick_FileDescNotesFormat("<<mm>>")
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnss_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popbtnss.ItemClick
        Try
            Menuclick_FileDescNotesFormat("<<ss>>")
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtntt_ItemClick(sender As Object, e As ItemClickEventArgs) Handles popbtntt.ItemClick
        Try
            Menuclick_FileDescNotesFormat("<<tt>>")
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Inserts the fixed "&lt;&lt;FILENAME&gt;&gt;" tag. It is not in arrStatictags, so it alone
    ''' does not satisfy CheckMandatoryField.
    ''' </summary>
    Private Sub tbtnOriginalflnm_ItemClick(sender As Object, e As ItemClickEventArgs) Handles tbtnOriginalflnm.ItemClick
        Menuclick_FileDescNotesFormat("<<FILENAME>>")
    End Sub

    ''' <summary>
    ''' The ellipsis button opens the picker. Any other button clears the base location and the
    ''' dynamic path together, because a dynamic path needs a base.
    ''' </summary>
    Private Sub btnBaseLocation_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles btnBaseLocation.ButtonClick
        If e.Button.Kind = DevExpress.XtraEditors.Controls.ButtonPredefines.Ellipsis Then
            Try

                ' The instance created at construction, or on the previous click, is disposed
                ' before a fresh picker replaces it.
                frmOpVault.Dispose()
                frmOpVault = New frmOpenvault(strUserId, "SCAN", "", False, "*.msg", "DV", False, frmOpenvault.OpenVaultCallFrom.PROPMAPPING)
                If frmOpVault.ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' Only the first selection is used. The id path loses a leading "\", and the
                    ' name path loses everything up to its first "\". For example,
                    ' "Vault\Sales\Invoices" is shown as "Sales\Invoices".
                    Dim strid As String = frmOpVault.arrIDPath(0)
                    If strid.StartsWith("\") Then
                        strid = strid.Substring(1)
                    End If
                    Dim strname As String = frmOpVault.arrNamePath(0).ToString.Substring(frmOpVault.arrNamePath(0).ToString.IndexOf("\") + 1)
                    btnBaseLocation.Text = strname
                    btnBaseLocation.ToolTip = strname
                    btnBaseLocation.Tag = strid
                End If
                frmOpVault.Dispose()
            Catch ex As Exception
                GalbeRio.ModMain.WriteLogServer(ex.ToString)
                If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
            End Try
        Else
            btnBaseLocation.Text = ""
            btnBaseLocation.ToolTip = ""
            btnBaseLocation.Tag = ""
            txtDynLocation.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Tracks the dynamic path box, which is also the only target for the folder separator.
    ''' </summary>
    Private Sub txtDynLocation_Enter(sender As Object, e As EventArgs) Handles txtDynLocation.Enter
        Try
            focused_control = txtDynLocation
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' A "\" is inserted only into the dynamic path, whose segments CheckMandatoryField splits on
    ''' that character.
    ''' </summary>
    Private Sub btnFolderSeprt_ItemClick(sender As Object, e As ItemClickEventArgs) Handles btnFolderSeprt.ItemClick
        Try
            If (focused_control Is txtDynLocation) Then
                Menuclick_FileDescNotesFormat("\")
            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLogServer(ex.ToString)
            If GalbeRio.ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
End Class
