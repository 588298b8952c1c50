' Shared state and helpers for a document client: evaluating stamp text from file and index data,
' showing wait cursors and wait dialogs, writing default settings, and tracking checked-out files
' in an XML file under the user's application-data folder. FillAutoStampData copies server
' settings into the public auto-stamp fields. EvaluateStampText fills a template's [[PROPERTYID]]
' tokens from index rows, which it loads through getGridPropVal when none are passed, and fills
' [[DV0001]]–[[DV0007]] from the file's record. objDB and strUserId must be set before any
' database helper runs. FillOfficeExtention must fill ArrListExtension before AddCheckOutXML will
' record anything, and WaitCursor must run before DefaultCursorSB.
Imports System.IO
Imports DBOperation
Imports GalbeRio.ModMain
Imports DevExpress.Utils
Imports System.Globalization

Public Module MainModule
    ''' <summary>
    ''' Culture used to upper-case DATATYPE values in getGridPropVal; it must be assigned before
    ''' that runs.
    ''' </summary>
    Public Cl_En As CultureInfo
    ''' <summary>
    ''' Multiplies every wait-dialog size; while it stays at its default of zero, the dialogs are
    ''' created with zero size.
    ''' </summary>
    Public ScaleFactor As Single
    '-----------for working with Dv APi
    Public strUserId As String
    ''' <summary>
    ''' Its initials become the DV0006 value when EvaluateStampText loads the file data itself.
    ''' </summary>
    Public strUserFullName As String
    ''' <summary>
    ''' Database access used by every query in this module; nothing here creates it.
    ''' </summary>
    Public objDB As clsSQLDBOperation
    '----------------------------------
    Private curCursor As Cursor
    ''' <summary>
    ''' Single text dialog made by WaitDialogFrm when it is given text, and closed by
    ''' WaitDialogFormClose(False).
    ''' </summary>
    Public WaitDlgForm As WaitDialogForm
    ''' <summary>
    ''' Stack of untitled processing dialogs; WiatdlgIdx is both the count of open entries and the
    ''' next free slot.
    ''' </summary>
    Private WaitdlgObject() As WaitDialogForm
    Private WiatdlgIdx As Short
    Private doc As Xml.XmlDocument
    ''' <summary>
    ''' Replaced by a freshly loaded document on each AddCheckOutXML or RemoveCheckOutXML call.
    ''' </summary>
    Public XmlCheckOut As System.Xml.XmlDocument
    ''' <summary>
    ''' The auto-stamp fields below keep their type defaults until FillAutoStampData runs, and stay
    ''' untouched if none of its settings rows exist.
    ''' </summary>
    Public blnEnableAutoStamp As Boolean
    Public strAutoStampIDFormula As String
    Public iAutoStampPosition As Integer
    Public iAutoStampPages As Integer
    Public iAutoStampFont As Integer
    ''' <summary>
    ''' Must be created elsewhere before FillOfficeExtention adds to it; ArrayList.Contains compares
    ''' strings case-sensitively, so only lower-case extensions match.
    ''' </summary>
    Public ArrListExtension As ArrayList

    ''' <summary>
    ''' Loads a file's index properties through GETALL with interface id 3, the file name and the
    ''' user id, and returns the first result table. USERGROUP and DATE values are normalized before
    ''' returning. On any exception it logs, and returns Nothing because the function value is never
    ''' assigned.
    ''' </summary>
    Private Function getGridPropVal(ByVal fileid As String) As DataTable
        Try

            Dim paramList As New ArrayList
            Dim ValueList As New ArrayList

            paramList.Add("INTID")
            ValueList.Add(3)
            paramList.Add("FID")
            ' Only the file-name part is sent, so a path such as C:\a\b.pdf is sent as b.pdf.
            ValueList.Add(Path.GetFileName(fileid))
            paramList.Add("UID")
            ValueList.Add(strUserId)

            Dim ds As DataSet = objDB.storeProcedureDataset("GETALL", paramList, ValueList)
            Dim dtGridData As DataTable = New DataTable()
            dtGridData = ds.Tables(0)
            If ds.Tables.Count > 1 Then
                Dim dtGroups As DataTable = ds.Tables(1)
            End If
            If ds.Tables.Count > 2 Then
                Dim dtSubMet As DataTable = ds.Tables(2)
            End If
            For Each dr In dtGridData.Rows
                If dr("DATATYPE").ToString.ToUpper = "USERGROUP" Then
                    ' A stored "0" is replaced with the current user's id, matching the same rule
                    ' in EvaluateStampText.
                    If dr("PROPERTYVALUE").ToString = "0" Then
                        dr("PROPERTYVALUE") = strUserId
                    End If
                End If
                If dr.Item("DATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                    ' DBNull and empty values both give "" from ToString, so they are skipped and
                    ' only non-empty dates go through formatdate and lose their time part.
                    If dr.Item("PROPERTYVALUE").ToString Is Nothing Or dr.Item("PROPERTYVALUE").ToString = "" Then
                    Else
                        dr.Item("PROPERTYVALUE") = formatdate(dr.Item("PROPERTYVALUE")).Date
                    End If

                End If
            Next
            ' Marks the edits made above as unchanged so the table has no pending changes.
            dtGridData.AcceptChanges()
            paramList.Clear()
            ValueList.Clear()
            getGridPropVal = dtGridData
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

    Private Sub FillAutoStampData()
        Try
            ' One query fetches all five auto-stamp settings, which are then picked out of the
            ' result by TAGNAME.
            Dim dtStampData As DataTable = objDB.cmdDataTable("SELECT TAGNAME, TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='ENABLEAUTOSTAMP' OR TAGNAME='AUTOSTAMPIDFORMULA' OR TAGNAME='AUTOSTAMPPOSITION' OR TAGNAME='AUTOSTAMPPAGES' OR TAGNAME='AUTOSTAMPFONT'")
            If dtStampData.Rows.Count > 0 Then
                ' Each Select(...)(0) throws if its tag row is missing; the exception is logged
                ' and fields already assigned keep their new values.
                If dtStampData.Select("TAGNAME='ENABLEAUTOSTAMP'")(0)("TAGVAL").ToString.Trim.ToUpperInvariant = "TRUE" Then
                    blnEnableAutoStamp = True
                    strAutoStampIDFormula = dtStampData.Select("TAGNAME='AUTOSTAMPIDFORMULA'")(0)("TAGVAL").ToString
                    ' The string setting is converted implicitly to Integer; non-numeric text
                    ' throws into the catch.
                    iAutoStampPosition = dtStampData.Select("TAGNAME='AUTOSTAMPPOSITION'")(0)("TAGVAL").ToString
                    iAutoStampPages = dtStampData.Select("TAGNAME='AUTOSTAMPPAGES'")(0)("TAGVAL").ToString
                    iAutoStampFont = dtStampData.Select("TAGNAME='AUTOSTAMPFONT'")(0)("TAGVAL").ToString
                Else
                    ' When stamping is off, the fields are reset, with the font size falling back
                    ' to 8.
                    blnEnableAutoStamp = False
                    strAutoStampIDFormula = ""
                    iAutoStampPosition = 0
                    iAutoStampPages = 0
                    iAutoStampFont = 8
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces tokens in a template with text and returns it, or "" after logging any exception.
    ''' For example, "[[P1]] [[DV0002]]", where index row P1 holds " Acme " and the file version is
    ''' 3, gives "Acme v3".
    ''' </summary>
    Public Function EvaluateStampText(ByVal strstampid As String, Optional ByVal dtindex As DataTable = Nothing, Optional ByVal dtfiledata As DataTable = Nothing, Optional ByVal fileid As String = "") As String
        Dim dtprop As DataTable
        Dim rows() As DataRow
        Try
            ' The caller's index table is used only when it has rows; otherwise the table is
            ' reloaded for fileid, and a Nothing result makes the later Select throw, so "" is
            ' returned.
            If dtindex Is Nothing OrElse dtindex.Rows.Count = 0 Then
                dtindex = getGridPropVal(fileid)
            End If
            ' Every property of every profile is listed, so tokens whose ids belong to no profile
            ' are never touched by this loop.
            dtprop = objDB.cmdDataTable("SELECT PP.PROFILEID, PP.PROFILENAME, PR.PROPERTYID, PR.PROPERTYNAME FROM PROFILE PP, PROPERTIES PR, PROFILEPROPERTIES P WHERE PP.PROFILEID = P.PROFILEID AND P.PROPERTYID = PR.PROPERTYID ORDER BY PP.PROFILENAME,P.SEQUENCE")

            For Each dr As DataRow In dtprop.Rows
                Dim blnMatch As Boolean = False
                ' A token counts as matched only when it occurs in the template and the index
                ' table has a row for its property id.
                If strstampid.Contains("[[" & dr("PROPERTYID") & "]]") Then
                    rows = dtindex.Select("PROPERTYID='" & dr("PROPERTYID").ToString & "'")
                    If rows.Length > 0 Then
                        blnMatch = True
                    Else
                        blnMatch = False
                    End If
                Else
                    blnMatch = False
                End If

                If blnMatch Then
                    ' Only the first index row for the property is used.
                    Dim row As DataRow = rows(0)
                    If strstampid.Contains("[[" & row("PROPERTYID").ToString & "]]") Then
                        ' A USERGROUP value is turned into a display name: "UR…" ids are looked up
                        ' in USERMASTER and "GR…" ids in GROUPMASTER. Any other prefix leaves the
                        ' text empty, which erases the token.
                        If row("DATATYPE").ToString.ToUpper = "USERGROUP" Then
                            Dim strstampText As String = ""

                            Dim strIndexTxt As String = row("PROPERTYVALUE").ToString()
                            If strIndexTxt = "0" Then
                                strIndexTxt = strUserId
                            End If
                            If strIndexTxt.StartsWith("UR") Then

                                strstampText = objDB.cmdExecuteScalar("SELECT FULLNAME FROM USERMASTER WHERE USERID='" & Replace(strIndexTxt, "'", "''") & "'", False)

                            ElseIf strIndexTxt.StartsWith("GR") Then

                                strstampText = objDB.cmdExecuteScalar("SELECT GROUPNAME FROM GROUPMASTER WHERE GROUPID='" & Replace(strIndexTxt, "'", "''") & "'", False)

                            End If
                            ' A lookup result of "-1" leaves the token in the text.
                            If strstampText <> "-1" Then
                                strstampid = strstampid.Replace("[[" & row("PROPERTYID").ToString & "]]", strstampText)
                            End If
                        Else
                            ' The check is a case-sensitive match on "Date"; any other type has
                            ' its value inserted trimmed.
                            If row("DATATYPE") <> "Date" Then
                                strstampid = strstampid.Replace("[[" & row("PROPERTYID").ToString & "]]", row("PROPERTYVALUE").ToString.Trim)
                            Else
                                If row("PROPERTYVALUE") Is Nothing Then

                                Else
                                    ' Date values are reparsed with formatdate and written in the
                                    ' current culture's short date form.
                                    strstampid = strstampid.Replace("[[" & row("PROPERTYID").ToString & "]]", formatdate(row("PROPERTYVALUE").ToString.Trim).ToShortDateString)
                                End If
                            End If
                        End If
                    End If
                Else
                    ' A property token with no index row is removed. If a property appears in
                    ' several profiles, the later passes find the token gone and this Replace does
                    ' nothing.
                    strstampid = strstampid.Replace("[[" & dr("PROPERTYID").ToString & "]]", "")
                End If
            Next

            If dtfiledata Is Nothing Then
                ' The file record is read with columns aliased to the DV codes, so later lookups
                ' use those names; DV0006 is filled with an empty string here.
                dtfiledata = objDB.cmdDataTable("SELECT F.FILEID AS 'DV0001', F.VERSIONS AS 'DV0002', F.FILECREATEDDATE AS 'DV0003' , F.FILEMODIFIEDDATE 'DV0004', U.FULLNAME 'DV0005','' 'DV0006',F.FILENAME  'DV0007' FROM CONTAINER F LEFT OUTER JOIN USERMASTER U ON F.OWNERID=U.USERID WHERE FILEID='" & Replace(fileid, "'", "''") & "'")
                Dim checkoutby As String = GetInitials(strUserFullName)
                ' Rows(0) throws when no file row is found, which makes the function return "".
                dtfiledata.Rows(0)("DV0006") = checkoutby
                Dim owner As String = GetInitials(dtfiledata.Rows(0)("DV0005").ToString)
                ' The owner's full name is replaced with its initials, e.g. "Jane Roe" becomes
                ' "JR".
                dtfiledata.Rows(0)("DV0005") = owner
                dtfiledata.AcceptChanges()
            End If

            If strstampid.Contains("[[DV0001]]") Then
                Dim strstampText As String = dtfiledata.Rows(0)("DV0001").ToString
                ' Unlike property tokens, a DV token whose value is empty stays in the text.
                If strstampText <> "" Then
                    ' The first two characters of the id are dropped, so "AB123" gives "123"; a
                    ' one-character id throws and the function returns "".
                    strstampText = strstampText.Substring(2)
                    strstampid = strstampid.Replace("[[DV0001]]", strstampText)
                End If
            End If

            If strstampid.Contains("[[DV0002]]") Then
                If dtfiledata.Rows(0)("DV0002").ToString.Trim <> "" Then
                    ' The version is prefixed with "v", so 3 is written as "v3".
                    strstampid = strstampid.Replace("[[DV0002]]", "v" & dtfiledata.Rows(0)("DV0002").ToString.Trim)
                End If
            End If

            If strstampid.Contains("[[DV0003]]") Then
                If dtfiledata.Rows(0)("DV0003").ToString.Trim <> "" Then
                    ' Dates are inserted as their ToString text, without the reformatting applied
                    ' to date properties.
                    strstampid = strstampid.Replace("[[DV0003]]", dtfiledata.Rows(0)("DV0003").ToString.Trim)
                End If
            End If

            If strstampid.Contains("[[DV0004]]") Then
                If dtfiledata.Rows(0)("DV0004").ToString.Trim <> "" Then
                    strstampid = strstampid.Replace("[[DV0004]]", dtfiledata.Rows(0)("DV0004").ToString.Trim)
                End If
            End If

            If strstampid.Contains("[[DV0005]]") Then
                If dtfiledata.Rows(0)("DV0005").ToString.Trim <> "" Then
                    strstampid = strstampid.Replace("[[DV0005]]", dtfiledata.Rows(0)("DV0005").ToString.Trim)
                End If
            End If

            If strstampid.Contains("[[DV0006]]") Then
                If dtfiledata.Rows(0)("DV0006").ToString.Trim <> "" Then
                    strstampid = strstampid.Replace("[[DV0006]]", dtfiledata.Rows(0)("DV0006").ToString.Trim)
                End If
            End If

            If strstampid.Contains("[[DV0007]]") Then
                If dtfiledata.Rows(0)("DV0007").ToString.Trim <> "" Then
                    strstampid = strstampid.Replace("[[DV0007]]", dtfiledata.Rows(0)("DV0007").ToString.Trim)
                End If
            End If

            Return strstampid
        Catch ex As Exception
            WriteLog(ex.ToString)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the upper-cased first letter of each space-separated word, e.g. "mary ann lee" gives
    ''' "MAL". Repeated spaces give empty pieces, which are skipped. Blank input gives "", and
    ''' Nothing throws and returns "" after logging.
    ''' </summary>
    Public Function GetInitials(ByVal strfullname As String) As String
        Try
            If strfullname.Trim = "" Then
                Return ""
            End If

            If strfullname.Contains(" ") Then
                ' Only the space character separates words; tabs stay inside a word.
                Dim arrNames() As String = strfullname.Split(" ")
                Dim strInitials As String = ""
                For Each tex In arrNames
                    If tex.Trim <> "" Then
                        strInitials = strInitials & tex.Trim.Substring(0, 1)
                    End If
                Next
                Return strInitials.ToUpperInvariant
            Else
                Return strfullname.Trim.Substring(0, 1).ToUpperInvariant
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            Return ""
        End Try
    End Function
    ' this function change cursor image to wait
    Public Sub WaitCursor()
        Try
            ' Calling this twice before DefaultCursorSB overwrites the saved cursor with the wait
            ' cursor, so the original one is lost.
            curCursor = Cursor.Current
            Cursor.Current = Cursors.WaitCursor

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ' this function shows the wait dialog
    Public Sub WaitDialogFrm(Optional ByVal strContain As String = Nothing, Optional ByVal parentForms As Form = Nothing)
        Try
            ' With no text, a new processing dialog is pushed onto the stack, which grows by one
            ' slot. Each push needs its own WaitDialogFormClose(True), and the dialogs are closed
            ' newest first.
            If strContain Is Nothing Then
                ReDim Preserve WaitdlgObject(WiatdlgIdx)
                WaitdlgObject(WiatdlgIdx) = New WaitDialogForm("", My.Resources.App_Processing, New Size(120 * ScaleFactor, 50 * ScaleFactor), parentForms)
                WaitdlgObject(WiatdlgIdx).AutoScaleMode = AutoScaleMode.Dpi
                WiatdlgIdx = WiatdlgIdx + 1
            Else
                ' With text, WaitDlgForm is replaced without closing any earlier one and has no
                ' parent. Its width grows with the text, e.g. 10 characters at ScaleFactor 1 gives
                ' 260.
                WaitDlgForm = New WaitDialogForm("", strContain & vbNewLine & My.Resources.App_PleaseWait, New Size((strContain.Length + 250) * ScaleFactor, 100 * ScaleFactor))
                WaitDlgForm.AutoScaleMode = AutoScaleMode.Dpi
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    Public Sub WaitDialogFormClose(Optional ByVal blnClose As Boolean = False)
        Try
            ' Shown on every close, whichever dialog kind is being closed.
            Cursor.Show()
            If blnClose = True Then
                ' Pops the newest stacked dialog; the slot keeps its disposed form until the next
                ' push overwrites it.
                WiatdlgIdx = WiatdlgIdx - 1
                If WaitdlgObject(WiatdlgIdx) IsNot Nothing Then
                    WaitdlgObject(WiatdlgIdx).Close()
                    WaitdlgObject(WiatdlgIdx).Dispose()

                End If
            Else
                ' Closes the single text dialog; it throws into the catch if none was ever
                ' created.
                WaitDlgForm.Close()
                WaitDlgForm.Dispose()
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ' this function change default cursor image
    Public Sub DefaultCursorSB()
        Try
            ' Puts back the cursor saved by the last WaitCursor call.
            Cursor.Current = curCursor
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    'this function is used for writing default setting values for the first time
    Private Sub DefaultEntry()
        ' Writes the first-run setting values through addXml, one name–value pair per call. All
        ' values are strings: flags as "True"/"False", sizes and column widths as comma-separated
        ' numbers.
        Try
            addXml("Startdocs", "True")
            addXml("alternateRow", "False")
            addXml("colorOddrows", "True")
            addXml("useDVPDFView", "True")
            addXml("Skin", "default style")

            addXml("ApplicationCloseTime", "")

            addXml("Donotpopupreminder", "False")
            addXml("donotnotifytask", "False")
            addXml("donotshowmaintask", "False")
            addXml("FileTaskDuration", "7")
            addXml("TaskUsers", "All")
            addXml("checkoutfileopen", "True")
            addXml("SubFolderFileCheckout", "True")
            addXml("CheckoutPath", "")

            addXml("ShowCheckoutForm", "False")
            addXml("DefaultApplication", "True")
            addXml("useDVPDFeditor", "True")
            addXml("NewVersion", "True")
            addXml("DelCheckinFile", "True")
            addXml("KeepCheckout", "False")
            addXml("SubFolderFileCheckin", "True")
            addXml("BurningDevice", "-1")
            addXml("CDWriteSpeed", "")
            addXml("DVDWriteSpeed", "")
            addXml("VerifyData", "True")
            addXml("ShowCDForm", "True")
            addXml("SysIdle", "FALSE")
            addXml("IdleInterval", "15")
            addXml("shortcut", "DV")
            addXml("OpDefaultLoc", Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
            addXml("ShowNote", "True")
            addXml("ShowTask", "True")
            addXml("ShowProfile", "True")
            addXml("ShowImage", "True")
            addXml("MainWinSize", "0,0,0,0,0")
            addXml("expandNewCab", "False")
            addXml("ColumnWidth", "162,215,60,30,60,80,80,80")
            addXml("spcLeftRight", "190,900")
            addXml("RemPass", "FALSE")
            addXml("WIA", "False")
            addXml("PreviewSize", "1170,700,50,25,0")
            addXml("ScannerSize", "1044,754,0,5,0")


            addXml("ScanSettingID", "SC0001")
            addXml("ScanType", "0")
            addXml("PrintOptions", "False")
            addXml("PDFEditorSize", "900,700,50,25,0")
            addXml("ondblclickcheckoutfile", "")
            addXml("pdfviewthumbnail", "V")
            addXml("pdfviewprofile", "V11")
            addXml("pdfeditprofile", "V11")
            addXml("DropFolder", "True")
            addXml("DropLoc", "My Computer")
            addXml("ImportDeleteSource", "False")
            addXml("ImportKeepSysDate", "False")
            ' ExportLoc holds two folders joined by "?", a character that cannot occur in Windows
            ' paths, so the pair can be split back apart.
            Dim desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) + "?"
            desktop = desktop + Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            addXml("ExportLoc", desktop)
            addXml("DefaultView", "LayoutView")
            addXml("SortBy", "")
            addXml("SrchProf", "False")
            addXml("SrchTxt", "True")
            addXml("SrchCntnt", "False")
            addXml("showbtmpnl", "True")
            addXml("OCRLang", "ENG")
            addXml("WatchFolderFillingSize", "1044, 726")
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ' this function is used to fill arraylist of MS office document extension
    Public Sub FillOfficeExtention()
        ' Appends word-processing, spreadsheet/database and presentation extensions without
        ' clearing first, so a second call adds every entry again; Contains still gives the same
        ' results.
        Try
            ArrListExtension.Add(".docx")
            ArrListExtension.Add(".docm")
            ArrListExtension.Add(".dotx")
            ArrListExtension.Add(".docm")
            ArrListExtension.Add(".doc")
            ArrListExtension.Add(".dot")
            ArrListExtension.Add(".htm")
            ArrListExtension.Add(".html")
            ArrListExtension.Add(".rtf")
            ArrListExtension.Add(".mht")
            ArrListExtension.Add(".mhtml")
            ArrListExtension.Add(".xml")
            ArrListExtension.Add(".odt")
            ArrListExtension.Add(".txt")
            ArrListExtension.Add(".odt")
            ArrListExtension.Add(".wpd")
            ArrListExtension.Add(".wps")

            ArrListExtension.Add(".xl")
            ArrListExtension.Add(".xlsx")
            ArrListExtension.Add(".xlsm")
            ArrListExtension.Add(".xlsb")
            ArrListExtension.Add(".xlam")
            ArrListExtension.Add(".xltx")
            ArrListExtension.Add(".xltm")
            ArrListExtension.Add(".xls")
            ArrListExtension.Add(".xlt")
            ArrListExtension.Add(".xla")
            ArrListExtension.Add(".xlm")
            ArrListExtension.Add(".odc")
            ArrListExtension.Add(".uxdc")
            ArrListExtension.Add(".ods")
            ArrListExtension.Add(".xlw")
            ArrListExtension.Add(".prn")
            ArrListExtension.Add(".csv")
            ArrListExtension.Add(".odc")
            ArrListExtension.Add(".udl")
            ArrListExtension.Add(".dsn")
            ArrListExtension.Add(".mdb")
            ArrListExtension.Add(".mde")
            ArrListExtension.Add(".accdb")
            ArrListExtension.Add(".accde")
            ArrListExtension.Add(".dbc")
            ArrListExtension.Add(".iqy")
            ArrListExtension.Add(".dqb")
            ArrListExtension.Add(".rqy")
            ArrListExtension.Add(".oqy")
            ArrListExtension.Add(".cub")
            ArrListExtension.Add(".uxdc")
            ArrListExtension.Add(".dbf")
            ArrListExtension.Add(".xlb")
            ArrListExtension.Add(".slk")
            ArrListExtension.Add(".dif")
            ArrListExtension.Add(".xlk")
            ArrListExtension.Add(".bak")

            ArrListExtension.Add(".pptx")
            ArrListExtension.Add(".ppt")
            ArrListExtension.Add(".pptm")
            ArrListExtension.Add(".ppsx")
            ArrListExtension.Add(".pps")
            ArrListExtension.Add(".ppsm")
            ArrListExtension.Add(".potx")
            ArrListExtension.Add(".pot")
            ArrListExtension.Add(".potm")
            ArrListExtension.Add(".odp")
            ArrListExtension.Add(".thmx")
            ArrListExtension.Add(".ppam")
            ArrListExtension.Add(".ppa")

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    Public Sub AddCheckOutXML(ByVal StrTag As String, ByVal strTagValue As String)
        Try
            ' GetExtension gives Nothing only for Nothing input; a name with no extension gives
            ' "", which is not in the list, so nothing is recorded.
            Dim extension As String = Path.GetExtension(strTagValue)
            If extension Is Nothing Then
                Return
            End If
            ' Only files with listed extensions are recorded in the checkout XML.
            If Not ArrListExtension.Contains(extension) Then
                Return
            End If
            XmlCheckOut = New Xml.XmlDocument()
            Try
                ' If loading fails, the file is created and loaded again. When the file exists but
                ' cannot be read, creation does nothing and the second Load throws to the outer
                ' catch.
                XmlCheckOut.Load(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\COStatusSB.XML")
            Catch ex As Exception
                CreateCheckOutXml()
                XmlCheckOut.Load(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\COStatusSB.XML")
            End Try
            Dim node_list As System.Xml.XmlNode = XmlCheckOut.DocumentElement
            ' Any element with the same tag is removed first, so each tag has at most one entry.
            If node_list.SelectSingleNode(StrTag) IsNot Nothing Then
                node_list.RemoveChild(node_list.SelectSingleNode(StrTag))
            End If
            ' StrTag must be a valid XML element name; the file path becomes its text.
            Dim NewTag As Xml.XmlElement = XmlCheckOut.CreateElement(StrTag.Trim)
            NewTag.InnerText = strTagValue
            node_list.AppendChild(NewTag)
            ' The whole document is written back after each change.
            XmlCheckOut.Save(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\COStatusSB.XML")
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub 'AddCheckOutXML


    ' this function is used to Remove checkout file from COStatusSB.XML
    Public Sub RemoveCheckOutXML(ByVal StrTag As String)
        Try
            XmlCheckOut = New Xml.XmlDocument()
            ' Unlike AddCheckOutXML, a missing file is not created; the load exception is only
            ' logged.
            XmlCheckOut.Load(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\COStatusSB.XML")
            Dim node_list As System.Xml.XmlNode = XmlCheckOut.DocumentElement
            If node_list.SelectSingleNode(StrTag) IsNot Nothing Then
                node_list.RemoveChild(node_list.SelectSingleNode(StrTag))
            End If
            XmlCheckOut.Save(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\COStatusSB.XML")
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ' this function is used to create COStatusSB.XML if it does not exist
    Public Sub CreateCheckOutXml()
        Try
            ' The file, and its folder if needed, are made only when the file does not already
            ' exist, so existing entries are kept.
            If Not File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\COStatusSB.XML") Then
                If Not Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex") Then
                    Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\MELRANEX")
                End If
                ' The new file holds just an empty COStatusSB root element.
                xmlWriteFirst("COStatusSB", Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\COStatusSB.XML")
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
        End Try
    End Sub

    ' This function is used to write first line in xml file
    Public Sub xmlWriteFirst(ByVal XmlRootTagName As String, ByVal XmlFilePath As String)
        Try
            ' Passing Nothing as the encoding makes XmlTextWriter write UTF-8, and any existing
            ' file at the path is overwritten.
            Dim writer As New Xml.XmlTextWriter(XmlFilePath, Nothing)
            writer.WriteStartDocument()
            writer.WriteStartElement(XmlRootTagName)
            writer.WriteEndElement()
            writer.WriteEndDocument()
            writer.Close()
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub 'xmlWriteFirst

End Module
