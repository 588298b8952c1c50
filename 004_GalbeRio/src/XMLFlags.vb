' Keeps the user's settings in one shared XML document and gives the rest of the program string
' access to it by tag name. ReadUserXMLSettings parses the settings text, rebuilds the table of
' default values, then calls the SharedMMF loaders. SaveUserXMLSettings first calls the SharedMMF
' writers, then fills every default tag that is missing or empty, and returns the document as
' text. getXml and editXml read and change single elements in between, with the text NULL standing
' for an empty value. Saving relies on an earlier successful read, because only reading fills the
' default table.
Imports System.Data.SqlClient
Imports System.Xml
Imports System.IO

Public Class XMLFlags
    ''' <summary>
    ''' All methods read and change this one shared document, so each load replaces whatever earlier
    ''' edits left in it.
    ''' </summary>
    Public Shared xmlUserSetting As New XmlDocument()
    ''' <summary>
    ''' Holds default values keyed by mixed-case tag names. DefaultEntry is the only code that fills
    ''' it, and SaveUserXMLSettings reads it to complete the document.
    ''' </summary>
    Private Shared htXMLtag As New Hashtable
    Public Shared Sub ReadUserXMLSettings(ByVal St As String)
        Try
            ' With no resolver, external resources such as DTDs are not fetched while parsing.
            xmlUserSetting.XmlResolver = Nothing
            xmlUserSetting.Load(New StringReader(St))
            ' The defaults and loaders run only after Load succeeds. A parse failure jumps to the
            ' handler and leaves the previous default table in place.
            DefaultEntry()
            SharedMMF.LoadXMLToMMFVariables()
            SharedMMF.LoadXMLToDVVariables()

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Shared Sub DefaultEntry()
        Try
            ' Hashtable.Add throws on an existing key, so the table must be cleared before a
            ' second load. A repeated key below would also throw, and every entry after it would
            ' be skipped.
            htXMLtag.Clear()

            htXMLtag.Add("startdocs", "True")
            htXMLtag.Add("alternaterow", "False")
            htXMLtag.Add("colorOddrows", "True")
            htXMLtag.Add("useDVPDFView", "True")
            htXMLtag.Add("useDVPDFViewImage", "True")
            htXMLtag.Add("Skin", "Imaginary")

            ' NULL is the placeholder for an empty value. getXml turns it into an empty string and
            ' editXml stores it for blank input.
            htXMLtag.Add("ApplicationCloseTime", "NULL")
            htXMLtag.Add("Donotpopupreminder", "False")
            htXMLtag.Add("donotnotifytask", "False")
            htXMLtag.Add("donotshowmaintask", "False")
            htXMLtag.Add("FileTaskDuration", "7")
            htXMLtag.Add("TaskUsers", "All")

            htXMLtag.Add("checkoutfileopen", "True")
            htXMLtag.Add("SubFolderFileCheckout", "True")
            htXMLtag.Add("CheckoutPath", "NULL")
            htXMLtag.Add("ShowCheckoutForm", "False")
            htXMLtag.Add("DefaultApplication", "True")
            htXMLtag.Add("useDVPDFeditor", "True")
            htXMLtag.Add("NewVersion", "True")
            htXMLtag.Add("DelCheckinFile", "True")
            htXMLtag.Add("KeepCheckout", "False")
            htXMLtag.Add("SubFolderFileCheckin", "True")

            htXMLtag.Add("BurningDevice", "-1")
            htXMLtag.Add("CDWriteSpeed", "NULL")
            htXMLtag.Add("DVDWriteSpeed", "NULL")
            htXMLtag.Add("VerifyData", "True")
            htXMLtag.Add("ShowCDForm", "True")

            htXMLtag.Add("shortcut", "DV")
            htXMLtag.Add("OpDefaultLoc", Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
            htXMLtag.Add("ShowNote", "True")
            htXMLtag.Add("ShowTask", "True")
            htXMLtag.Add("ShowProfile", "True")
            htXMLtag.Add("ShowImage", "True")

            htXMLtag.Add("MainWinSize", "0,0,0,0,0")

            htXMLtag.Add("expandNewCab", "False")
            htXMLtag.Add("ColumnWidth", "162,215,60,30,60,80,80,80")
            htXMLtag.Add("spcLeftRight", "190,190")
            htXMLtag.Add("RemPass", "FALSE")

            htXMLtag.Add("WIA", "False")

            htXMLtag.Add("PreviewSize", "900,700,50,25,0")
            htXMLtag.Add("ScannerSize", "1044,754,0,5,0")
            htXMLtag.Add("ScanSettingID", "SC0001")
            htXMLtag.Add("ScanType", "0")

            htXMLtag.Add("PrintOptions", "False")


            htXMLtag.Add("PDFEditorSize", "900,700,50,25,0")


            htXMLtag.Add("ondblclickcheckoutfile", "NULL")
            htXMLtag.Add("pdfviewthumbnail", "V")

            htXMLtag.Add("pdfviewprofile", "V11")
            htXMLtag.Add("pdfeditprofile", "V11")

            htXMLtag.Add("DropFolder", "False")
            htXMLtag.Add("DropLoc", "My Computer")

            htXMLtag.Add("ImportDeleteSource", "False")
            htXMLtag.Add("ImportKeepSysDate", "False")

            ' Builds the value as Desktop path, then ?, then Personal folder path.
            Dim St As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "?"
            St = St & Environment.GetFolderPath(Environment.SpecialFolder.Personal)
            htXMLtag.Add("ExportLoc", St)

            htXMLtag.Add("DefaultView", "LayoutView")
            htXMLtag.Add("SortBy", "NULL")

            htXMLtag.Add("SrchProf", "False")
            htXMLtag.Add("SrchTxt", "True")
            htXMLtag.Add("SrchCntnt", "False")

            htXMLtag.Add("showbtmpnl", "True")

            htXMLtag.Add("SysIdle", "FALSE")
            htXMLtag.Add("IdleInterval", "15")

            htXMLtag.Add("TaskInSort", "DUEDATE")
            htXMLtag.Add("TaskOutSort", "DUEDATE")
            htXMLtag.Add("TaskPersonalSort", "DUEDATE")

            htXMLtag.Add("scanner_rightpanel_wd", "285")
            htXMLtag.Add("scanner_leftpanel_wd", "238")

            htXMLtag.Add("FILESEARCH", "NULL")

            htXMLtag.Add("PDFVIEWZOOM", "1")
            htXMLtag.Add("FILINGAREA_RIGHT", "200")
            htXMLtag.Add("FILINGAREA_LEFT", "200")
            htXMLtag.Add("IMPORT_SIZE", "924,554,341,156")
            htXMLtag.Add("WATCHFOLDERFILLINGSIZE", "1044,726")

            htXMLtag.Add("DEFAULTSORTBY", "NULL")
            htXMLtag.Add("DEFAULTSIZE", "NULL")
            htXMLtag.Add("OP_SEARCHFOR", "0")
            htXMLtag.Add("OP_LOOKIN", "0")
            htXMLtag.Add("OP_FOLDERSEARCH", "NULL")
            htXMLtag.Add("FOLDERSEARCH", "NULL")
            htXMLtag.Add("PDFVIEWFIT", "1")
            htXMLtag.Add("ATTACHMENTFILTER", "NULL")
            htXMLtag.Add("EMAILWITHATTACHMENT", "NULL")

            htXMLtag.Add("HTWF_COLUMNS", "NULL")
            htXMLtag.Add("HTWFMAIN_COLUMNS", "NULL")

            htXMLtag.Add("DVWF_MASTERCOLUMN", "NULL")
            htXMLtag.Add("DVWF_DETAILEDCOLUMN", "NULL")

            htXMLtag.Add("WF_HISTORYSIZE", "NULL")
            htXMLtag.Add("WF_HISTORYCOLUMNS", "NULL")
            htXMLtag.Add("WF_MOREHISTORYSIZE", "NULL")

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Lowercases the name like every other lookup. If the document has no root element,
    ''' AppendChild is called on Nothing and the resulting error is only logged.
    ''' </summary>
    Private Shared Sub AddXMLTag(ByVal elementname As String, ByVal elementvalue As String)
        Try
            Dim xmlElement As XmlElement

            Dim xmlRoot As XmlNode = xmlUserSetting.DocumentElement
            xmlElement = xmlUserSetting.CreateElement(elementname.ToLower(Cl))
            xmlElement.InnerText = elementvalue
            xmlRoot.AppendChild(xmlElement)

        Catch ex As Exception
            WriteLog("Error adding userxml-Tag:" & vbNewLine & ex.ToString)
        End Try
    End Sub

    Public Shared Function SaveUserXMLSettings() As String
        Try
            SharedMMF.LoadMMFVariablesToXML()
            SharedMMF.LoadDVVariablesToXML()
            ' Hashtable enumeration order is not defined, so missing tags are appended in no fixed
            ' order.
            For Each St As String In htXMLtag.Keys
                Try
                    ' The lookup matches elements at any depth, and only the first match is used.
                    Dim xlistUserSetting As XmlNodeList = xmlUserSetting.GetElementsByTagName(St.ToLower(Cl))
                    ' When the tag is absent, Item(0) returns Nothing and reading InnerText
                    ' throws. The catch below depends on that to add the tag.
                    If xlistUserSetting.Item(0).InnerText = "" Then
                        ' Only a truly empty element receives the default. A value stored as NULL
                        ' through editXml is left unchanged.
                        If htXMLtag(St) <> "" Then
                            xlistUserSetting.Item(0).InnerText = htXMLtag(St)
                            WriteLog("Value of Tag: <" & St & "> has been set to <" & htXMLtag(St) & ">")
                        End If
                    End If

                Catch ex As Exception
                    ' Appends the missing tag with its default value, so after a save every key in
                    ' htXMLtag exists in the document.
                    AddXMLTag(St.ToLower(Cl), htXMLtag(St))
                End Try

            Next

            Dim swXMLSetting As New System.IO.StringWriter()
            Dim xtwXML As New System.Xml.XmlTextWriter(swXMLSetting)
            xmlUserSetting.WriteTo(xtwXML)
            ' Returns the whole document as text. Any earlier failure returns Nothing instead.
            Return swXMLSetting.ToString()

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' A missing tag, a tag holding NULL and an empty tag all produce an empty string, so callers
    ''' cannot tell them apart. A missing tag also writes a log entry.
    ''' </summary>
    Public Shared Function getXml(ByVal tag As String) As String
        Try

            Dim xlistUserSetting As XmlNodeList = xmlUserSetting.GetElementsByTagName(tag.ToLower(Cl))
            If xlistUserSetting.Item(0).InnerText.ToString = "NULL" Then
                Return ""
            Else
                Return (xlistUserSetting.Item(0).InnerText.ToString)
            End If
        Catch ex As Exception
            WriteLog("TagName: " & tag & " Error:" & ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Blank or whitespace-only text is stored as NULL. For the shortcut tag with blnAddremove set,
    ''' the new text is appended after @, so DV becomes DV@AB when AB is added. A missing tag is
    ''' logged, not created. A Nothing argument fails at Trim and is logged the same way.
    ''' </summary>
    Public Shared Sub editXml(ByVal tagname As String, ByVal text As String, Optional ByVal blnAddremove As Boolean = False)
        Try
            If text.Trim = "" Then text = "NULL"
            Dim xlistUserSetting As XmlNodeList = xmlUserSetting.GetElementsByTagName(tagname.ToLower(Cl))
            If (tagname.ToLower(Cl) = "shortcut") Then
                If (blnAddremove = True) Then
                    xlistUserSetting.Item(0).InnerText = xlistUserSetting.Item(0).InnerText + "@" + text
                Else
                    xlistUserSetting.Item(0).InnerText = text
                End If
            Else
                xlistUserSetting.Item(0).InnerText = text
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Public Shared Sub ReadUserXMLSettingsold(ByVal bt As Byte())
        Try
            If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\MelranexSB.xml") Then File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\MelranexSB.xml")
            ' Failures writing or loading the file reach the outer handler and are logged. The folder under
            ' ApplicationData must already exist. Unlike ReadUserXMLSettings, no defaults or
            ' variable loaders run afterward.
            Try
                Dim fstr As New System.IO.FileStream(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\MelranexSB.xml", System.IO.FileMode.Create, System.IO.FileAccess.Write)
                ' Writes one byte fewer than the array holds. SaveUserXMLSettingsold returns an
                ' array one element longer than the file, so this drops that trailing extra byte.
                ' An empty array gives a count of -1 and fails.
                fstr.Write(bt, 0, bt.Length - 1)
                fstr.Close()

                xmlUserSetting.XmlResolver = Nothing
                xmlUserSetting.Load(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\MelranexSB.xml")
            Catch ex As Exception
                Throw
            End Try
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Saves the document exactly as it is, without the SharedMMF writers or default filling, then
    ''' reads the file back as bytes.
    ''' </summary>
    Public Shared Function SaveUserXMLSettingsold() As Byte()
        Try
            If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\MelranexSB.xml") Then File.Delete(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\MelranexSB.xml")
            xmlUserSetting.Save(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\MelranexSB.xml")

            Dim bt() As Byte
            Dim fstr As New System.IO.FileStream(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\MelranexSB.xml", System.IO.FileMode.Open)
            ' ReDim takes an upper bound, so a 100-byte file gives a 101-element array whose last
            ' element stays zero.
            ReDim bt(CInt(fstr.Length))
            fstr.Position = 0
            fstr.Read(bt, 0, Convert.ToInt32(fstr.Length))
            fstr.Close()

            Return bt
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
            Return Nothing
        End Try
    End Function
End Class
