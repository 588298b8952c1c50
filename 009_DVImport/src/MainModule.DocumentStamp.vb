' Stamps an ID text into the footer of a word-processing file through the DevExpress
' RichEditDocumentServer. It records that text in the custom document property "dvStamp", wrapped
' as <dv>…</dv>, so a later run can find and remove the earlier stamp before writing a new one.
' stampRichEditDoc loads the file and chooses which footer of the first section to edit from the
' document's existing footer layout and the iAutoStampPages setting. It then calls ClearStampDoc
' to remove the previous stamp and writes the new one either as plain text through InserText or as
' a borderless one-cell table through createdfootertable. ClearStampDoc leaves its result in the
' shared field blndvtablefound, which the caller reads to decide how to write, so clearing must
' come before writing. ClearStampExcel removes the same kind of stamp from every worksheet footer
' of a DevExpress spreadsheet workbook.
Imports System.IO
Imports OpenVault
Imports GdPicture
Imports GdPicture14
Imports dvFilenameTemplateListing
Imports JalraVex
Imports GalbeRio
Imports System.Linq
Imports System.Windows.Forms
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraRichEdit.Export
Imports DevExpress.Office

Partial Public Module MainModule

    ''' <summary>
    ''' When the stored dvStamp value contains this text, ClearStampDoc and ClearStampExcel leave
    ''' the old stamp in place and remove nothing.
    ''' </summary>
    Public strdisablestamp As String
    ''' <summary>
    ''' Shared between ClearStampDoc, which sets it, and stampRichEditDoc, which reads it right
    ''' afterwards: True means the old stamp sat in a footer table, so the new one is written as a
    ''' table too; False means it is written as plain text.
    ''' </summary>
    Dim blndvtablefound As Boolean
    ''' <summary>
    ''' Returns the path of the written result: the same path, which is overwritten as OpenXml, or a
    ''' PDF beside it when saveas is 1. Errors are caught and shown only when show_error is set; a
    ''' failure before the result is assigned leaves the return value Nothing.
    ''' </summary>
    Public Function stampRichEditDoc(ByVal strfilepath As String, ByVal id As String, ByVal saveas As Integer) As String
        Dim server As RichEditDocumentServer = Nothing
        Try
            Dim blnstampfooter As Boolean = False
            server = New RichEditDocumentServer
            server.LoadDocument(strfilepath)
            ' HasFooter_DocFile classifies the existing footer layout, and only Sections(0) is
            ' stamped; any later sections are not touched.
            Dim footerkind As FooterType = HasFooter_DocFile(server)
            Dim sec As Section = server.Document.Sections(0)

            ' The stamp text is computed once and reused for every footer written below and for
            ' the dvStamp property.
            Dim strstamptext As String = EvaluateStampText(strAutoStampIDFormula, Nothing, Nothing, id)
            ' With no footer yet, iAutoStampPages picks the target: 0 is the primary footer with
            ' first-page and odd/even switched off, 1 is the first-page footer, 2 is the primary
            ' footer with odd/even on, 3 is the even footer, and any other value is the primary
            ' footer.
            If footerkind = FooterType.HasNoFooter Then
                Dim prefooter As SubDocument
                Dim footer As SubDocument
                If iAutoStampPages = 0 Then
                    If sec.HasFooter(HeaderFooterType.Primary) = False Then
                        ' Opening and closing the footer right away makes sure it exists before it
                        ' is opened again for the actual edit.
                        prefooter = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                        sec.EndUpdateFooter(prefooter)
                    End If
                    sec.DifferentFirstPage = False
                    server.Document.DifferentOddAndEvenPages = False
                    footer = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                ElseIf iAutoStampPages = 1 Then
                    sec.DifferentFirstPage = True
                    If sec.HasFooter(HeaderFooterType.First) = False Then
                        prefooter = sec.BeginUpdateFooter(HeaderFooterType.First)
                        sec.EndUpdateFooter(prefooter)
                    End If
                    footer = sec.BeginUpdateFooter(HeaderFooterType.First)
                ElseIf iAutoStampPages = 2 Then
                    sec.DifferentFirstPage = False
                    server.Document.DifferentOddAndEvenPages = True
                    If sec.HasFooter(HeaderFooterType.Primary) = False Then
                        prefooter = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                        sec.EndUpdateFooter(prefooter)
                    End If
                    footer = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                ElseIf iAutoStampPages = 3 Then
                    sec.DifferentFirstPage = False
                    server.Document.DifferentOddAndEvenPages = True
                    If sec.HasFooter(HeaderFooterType.Even) = False Then
                        prefooter = sec.BeginUpdateFooter(HeaderFooterType.Even)
                        sec.EndUpdateFooter(prefooter)
                    End If
                    footer = sec.BeginUpdateFooter(HeaderFooterType.Even)
                Else
                    If sec.HasFooter(HeaderFooterType.Primary) = False Then
                        prefooter = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                        sec.EndUpdateFooter(prefooter)
                    End If
                    footer = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                End If
                ' In this branch the stamp is always written as a table, whatever blndvtablefound
                ' reports.
                ClearStampDoc(server, footer, strfilepath)
                createdfootertable(server, footer, strstamptext)
                sec.EndUpdateFooter(footer)
                ' For a stamp text such as "ID-42" this stores "<dv>ID-42</dv>", the form
                ' ClearStampDoc parses on the next run.
                server.Document.CustomProperties("dvStamp") = "<dv>" & strstamptext & "</dv>"
            Else
                Dim prefooter As SubDocument
                Dim footer As SubDocument = Nothing
                ' The existing primary footer and header are opened so their content can be copied
                ' into a first-page or even footer and header that is being created. Pages that
                ' switch to the new footer then keep the original content, and the stamp is added
                ' on top of it. For an iAutoStampPages value outside 0–3 the primary footer opened
                ' here stays the target.
                If footerkind = FooterType.PrimaryFooter Then
                    footer = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                    Dim primaryHeader As SubDocument = sec.BeginUpdateHeader(HeaderFooterType.Primary)
                    If iAutoStampPages = 0 Then
                        footer = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                    ElseIf iAutoStampPages = 1 Then
                        sec.DifferentFirstPage = True
                        If Not sec.HasFooter(HeaderFooterType.First) Then
                            prefooter = sec.BeginUpdateFooter(HeaderFooterType.First)
                            ' KeepSourceFormatting carries the primary footer's formatting into
                            ' the new first-page footer along with its content.
                            prefooter.InsertDocumentContent(prefooter.Range.Start, footer.Range, InsertOptions.KeepSourceFormatting)
                            sec.EndUpdateFooter(prefooter)
                            Dim preHeader As SubDocument = sec.BeginUpdateHeader(HeaderFooterType.First)
                            preHeader.InsertDocumentContent(preHeader.Range.Start, primaryHeader.Range, InsertOptions.KeepSourceFormatting)
                            sec.EndUpdateHeader(preHeader)
                        End If
                        footer = sec.BeginUpdateFooter(HeaderFooterType.First)
                    ElseIf iAutoStampPages = 2 Then
                        server.Document.DifferentOddAndEvenPages = True
                        If sec.HasFooter(HeaderFooterType.Primary) = False Then
                            prefooter = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                            prefooter.InsertDocumentContent(prefooter.Range.Start, footer.Range, InsertOptions.KeepSourceFormatting)
                            sec.EndUpdateFooter(prefooter)
                            Dim preHeader As SubDocument = sec.BeginUpdateHeader(HeaderFooterType.Primary)
                            preHeader.InsertDocumentContent(preHeader.Range.Start, primaryHeader.Range, InsertOptions.KeepSourceFormatting)
                            sec.EndUpdateHeader(preHeader)
                        End If
                        footer = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                    ElseIf iAutoStampPages = 3 Then
                        server.Document.DifferentOddAndEvenPages = True
                        If sec.HasFooter(HeaderFooterType.Even) = False Then
                            prefooter = sec.BeginUpdateFooter(HeaderFooterType.Even)
                            prefooter.InsertDocumentContent(prefooter.Range.Start, footer.Range, InsertOptions.KeepSourceFormatting)
                            sec.EndUpdateFooter(prefooter)
                            Dim preHeader As SubDocument = sec.BeginUpdateHeader(HeaderFooterType.Even)
                            preHeader.InsertDocumentContent(preHeader.Range.Start, primaryHeader.Range, InsertOptions.KeepSourceFormatting)
                            sec.EndUpdateHeader(preHeader)
                        End If
                        footer = sec.BeginUpdateFooter(HeaderFooterType.Even)
                    End If
                ElseIf footerkind = FooterType.DiffFirstPage Then
                    ' The document already has a separate first-page footer. Unless only the first
                    ' page is targeted (1), that footer is stamped here as well, and the footer
                    ' chosen below is stamped by the common block at the end. For 1, footer stays
                    ' the first-page footer and only the common block stamps it.
                    sec.DifferentFirstPage = True
                    footer = sec.BeginUpdateFooter(HeaderFooterType.First)
                    If (Not footer Is Nothing) And (Not iAutoStampPages = 1) Then
                        ' dvStamp is rewritten only after the common block, so this call and the
                        ' later one both search for the previous run's stamp text.
                        ClearStampDoc(server, footer, strfilepath)
                        If blndvtablefound = False Then
                            InserText(footer, strstamptext)
                        Else
                            createdfootertable(server, footer, strstamptext)
                        End If
                    End If
                    If iAutoStampPages = 0 Then
                        If sec.HasFooter(HeaderFooterType.Primary) = False Then
                            prefooter = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                            sec.EndUpdateFooter(prefooter)
                        End If
                        footer = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                    ElseIf iAutoStampPages = 2 Then
                        server.Document.DifferentOddAndEvenPages = True
                        If sec.HasFooter(HeaderFooterType.Primary) = False Then
                            prefooter = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                            sec.EndUpdateFooter(prefooter)
                        End If
                        footer = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                    ElseIf iAutoStampPages = 3 Then
                        server.Document.DifferentOddAndEvenPages = True
                        If sec.HasFooter(HeaderFooterType.Even) = False Then
                            prefooter = sec.BeginUpdateFooter(HeaderFooterType.Even)
                            sec.EndUpdateFooter(prefooter)
                        End If
                        footer = sec.BeginUpdateFooter(HeaderFooterType.Even)
                    End If
                ElseIf footerkind = FooterType.DiffFirstPageDiffOddEven Then
                    ' With first-page and odd/even footers both present, the first-page footer is
                    ' stamped here in every case except even-pages-only (3).
                    If iAutoStampPages <> 3 Then
                        sec.DifferentFirstPage = True
                        server.Document.DifferentOddAndEvenPages = True
                        footer = sec.BeginUpdateFooter(HeaderFooterType.First)
                        If Not footer Is Nothing Then
                            ClearStampDoc(server, footer, strfilepath)
                            If blndvtablefound = False Then
                                InserText(footer, strstamptext)
                            Else
                                createdfootertable(server, footer, strstamptext)
                            End If
                        End If
                    End If

                    ' For 0, the primary (odd) footer is stamped inline here and the even footer
                    ' is left to the common block, so the first, odd and even footers all end up
                    ' stamped.
                    If iAutoStampPages = 0 Then
                        sec.DifferentFirstPage = True
                        server.Document.DifferentOddAndEvenPages = True
                        If sec.HasFooter(HeaderFooterType.Primary) = False Then
                            prefooter = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                            sec.EndUpdateFooter(prefooter)
                        End If
                        footer = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                        If Not footer Is Nothing Then
                            ClearStampDoc(server, footer, strfilepath)
                            If blndvtablefound = False Then
                                InserText(footer, strstamptext)
                            Else
                                createdfootertable(server, footer, strstamptext)
                            End If
                        End If
                        If sec.HasFooter(HeaderFooterType.Even) = False Then
                            prefooter = sec.BeginUpdateFooter(HeaderFooterType.Even)
                            sec.EndUpdateFooter(prefooter)
                        End If
                        footer = sec.BeginUpdateFooter(HeaderFooterType.Even)
                    ElseIf iAutoStampPages = 1 Then
                        ' The first-page footer was already stamped above, so the common block is
                        ' skipped. The dvStamp property is rewritten here instead.
                        blnstampfooter = True
                        server.Document.CustomProperties("dvStamp") = "<dv>" & strstamptext & "</dv>"
                    ElseIf iAutoStampPages = 2 Then
                        sec.DifferentFirstPage = True
                        server.Document.DifferentOddAndEvenPages = True
                        If sec.HasFooter(HeaderFooterType.Primary) = False Then
                            prefooter = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                            sec.EndUpdateFooter(prefooter)
                        End If
                        footer = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                    ElseIf iAutoStampPages = 3 Then
                        sec.DifferentFirstPage = True
                        server.Document.DifferentOddAndEvenPages = True
                        If sec.HasFooter(HeaderFooterType.Even) = False Then
                            prefooter = sec.BeginUpdateFooter(HeaderFooterType.Even)
                            sec.EndUpdateFooter(prefooter)
                        End If
                        footer = sec.BeginUpdateFooter(HeaderFooterType.Even)
                    Else
                        If sec.HasFooter(HeaderFooterType.Primary) = False Then
                            prefooter = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                            sec.EndUpdateFooter(prefooter)
                        End If
                        footer = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                    End If
                ElseIf footerkind = FooterType.DiffOddEven Then
                    ' For 0, the odd footer is stamped inline and the even footer by the common
                    ' block, so both page kinds carry the stamp.
                    If iAutoStampPages = 0 Then
                        sec.DifferentFirstPage = False
                        server.Document.DifferentOddAndEvenPages = True
                        If sec.HasFooter(HeaderFooterType.Primary) = False Then
                            prefooter = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                            sec.EndUpdateFooter(prefooter)
                        End If
                        footer = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                        If Not footer Is Nothing Then
                            ClearStampDoc(server, footer, strfilepath)
                            If blndvtablefound = False Then
                                InserText(footer, strstamptext)
                            Else
                                createdfootertable(server, footer, strstamptext)
                            End If
                        End If
                        sec.DifferentFirstPage = False
                        server.Document.DifferentOddAndEvenPages = True
                        If sec.HasFooter(HeaderFooterType.Even) = False Then
                            prefooter = sec.BeginUpdateFooter(HeaderFooterType.Even)
                            sec.EndUpdateFooter(prefooter)
                        End If
                        footer = sec.BeginUpdateFooter(HeaderFooterType.Even)
                    ElseIf iAutoStampPages = 1 Then
                        ' Switching on a different first page would otherwise leave page one with
                        ' an empty footer. When a primary footer exists, its footer and header
                        ' content are copied into the new first-page footer and header before the
                        ' stamp is added.
                        Dim header As SubDocument = Nothing
                        If sec.HasFooter(HeaderFooterType.Primary) Then
                            footer = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                            header = sec.BeginUpdateHeader(HeaderFooterType.Primary)
                        End If
                        sec.DifferentFirstPage = True
                        Dim prefooter1 As SubDocument = sec.BeginUpdateFooter(HeaderFooterType.First)
                        If sec.HasFooter(HeaderFooterType.Primary) Then
                            prefooter1.InsertDocumentContent(prefooter1.Range.Start, footer.Range, InsertOptions.KeepSourceFormatting)
                        End If
                        sec.EndUpdateFooter(prefooter1)
                        Dim preheader1 As SubDocument = sec.BeginUpdateHeader(HeaderFooterType.First)
                        If Not header Is Nothing Then
                            preheader1.InsertDocumentContent(preheader1.Range.Start, header.Range, InsertOptions.KeepSourceFormatting)
                        End If
                        sec.EndUpdateHeader(preheader1)
                        footer = sec.BeginUpdateFooter(HeaderFooterType.First)
                    ElseIf iAutoStampPages = 2 Then
                        sec.DifferentFirstPage = False
                        server.Document.DifferentOddAndEvenPages = True
                        footer = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                    ElseIf iAutoStampPages = 3 Then
                        sec.DifferentFirstPage = False
                        server.Document.DifferentOddAndEvenPages = True
                        If sec.HasFooter(HeaderFooterType.Even) = False Then
                            Dim prefooter1 As SubDocument = sec.BeginUpdateFooter(HeaderFooterType.Even)
                            sec.EndUpdateFooter(prefooter1)
                        End If
                        footer = sec.BeginUpdateFooter(HeaderFooterType.Even)
                    Else
                        If sec.HasFooter(HeaderFooterType.Primary) = False Then
                            Dim prefooter1 As SubDocument = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                            sec.EndUpdateFooter(prefooter1)
                        End If
                        footer = sec.BeginUpdateFooter(HeaderFooterType.Primary)
                    End If
                End If

                ' Common step for the footer picked above: remove the old stamp, then write the
                ' new one in the same form it was found in (table or plain text), and record it.
                ' It is skipped when no footer was obtained or when the first-page footer was
                ' already stamped (blnstampfooter); in both cases dvStamp is not rewritten here.
                If (Not footer Is Nothing) And blnstampfooter = False Then
                    ClearStampDoc(server, footer, strfilepath)
                    If blndvtablefound = False Then
                        InserText(footer, strstamptext)
                    Else
                        createdfootertable(server, footer, strstamptext)
                    End If
                    server.Document.CustomProperties("dvStamp") = "<dv>" & strstamptext & "</dv>"
                End If
                sec.EndUpdateFooter(footer)
            End If
            ' The file is always written back to its original path in OpenXml format, whatever
            ' format it was loaded from.
            server.SaveDocument(strfilepath, DocumentFormat.OpenXml)
            If saveas = 1 Then
                ' For example, C:\docs\report.docx gives C:\docs\report.pdf; any existing PDF at
                ' that path is written over by the export.
                Dim strpdfpath As String = Path.GetDirectoryName(strfilepath) & "\" & Path.GetFileNameWithoutExtension(strfilepath) & ".pdf"
                server.ExportToPdf(strpdfpath)
                stampRichEditDoc = strpdfpath
            Else
                stampRichEditDoc = strfilepath
            End If
            server.Dispose()
        Catch ex As Exception
            If Not server Is Nothing Then server.Dispose()
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function
    ''' <summary>
    ''' Appends the stamp at the end of the footer. The character update is opened and closed
    ''' without setting any property, so the text keeps the formatting AppendText gave it. Errors
    ''' are shown only, not logged.
    ''' </summary>
    Private Sub InserText(ByRef footer As SubDocument, ByVal strstamptext As String)
        Try
            Dim rng As DocumentRange = footer.AppendText(strstamptext)
            Dim chproperty As CharacterProperties = footer.BeginUpdateCharacters(rng)
            footer.EndUpdateCharacters(chproperty)
        Catch ex As Exception
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Removes the stamp recorded in dvStamp from one footer and reports in blndvtablefound whether
    ''' it was found in a table. A missing or empty property removes nothing and leaves the flag
    ''' False.
    ''' </summary>
    Private Sub ClearStampDoc(ByRef server As RichEditDocumentServer, ByRef footer As SubDocument, ByVal strfilepath As String)
        Try
            Dim strstamp As String = ""
            ' The flag is module-level, so it is reset on each call; otherwise a result from an
            ' earlier footer or document would decide how this one is stamped.
            blndvtablefound = False
            Dim docprop As DevExpress.XtraRichEdit.API.Native.DocumentCustomProperties
            docprop = server.Document.CustomProperties
            If Not docprop("dvStamp") Is Nothing Then
                strstamp = docprop("dvStamp")
            End If
            If Not strstamp = "" Then
                Dim existinstamptext As String = ""
                If strstamp.Contains("<dv>") = True And strstamp.Contains("</dv>") = True And Not strstamp.Contains(strdisablestamp) Then
                    ' Takes the text between the first <dv> and the first </dv>: for
                    ' "<dv>ID-42</dv>", firstIndx is 4, lastIndx is 9, and Substring(4, 5) yields
                    ' "ID-42".
                    Dim firstIndx As Integer = strstamp.IndexOf("<dv>") + "<dv>".Length ' EXCLUDING label
                    Dim lastIndx As Integer = strstamp.IndexOf("</dv>")
                    existinstamptext = strstamp.Substring(firstIndx, lastIndx - firstIndx)
                    Dim resulttable As Table = Nothing
                    Dim tbl As Table
                    ' Only the first cell of each table's first row is checked, which is where
                    ' createdfootertable puts the stamp; the first table whose cell contains the
                    ' old text wins.
                    For Each tbl In footer.Tables
                        Dim tablecell As TableCell = tbl.FirstRow.Cells(0)
                        Dim ExporterPlain As New PlainTextDocumentExporterOptions
                        ' Hidden characters are left out of the cell text, so a stamp present only
                        ' as hidden text does not match here.
                        ExporterPlain.ExportHiddenText = False
                        Dim cellstr As String = footer.GetText(tablecell.ContentRange, ExporterPlain)
                        If cellstr.Contains(existinstamptext) = True Then
                            resulttable = tbl
                            blndvtablefound = True
                            Exit For
                        End If
                    Next
                    If Not resulttable Is Nothing Then
                        ' The whole matched table is removed, not just its text, so no empty table
                        ' is left before the new one is added.
                        footer.Tables.Remove(resulttable)
                    Else
                        ' When no table matched, only the last occurrence of the old text is
                        ' removed. If the footer reads "ID-42 … ID-42", the first occurrence
                        ' stays.
                        Dim foundranges() As DocumentRange = footer.FindAll(existinstamptext, SearchOptions.None)
                        If foundranges.Length > 0 Then
                            footer.Replace(foundranges(foundranges.Length - 1), "")
                        End If
                    End If
                    ' After a removal every character in the footer is made visible, including
                    ' text that was hidden for other reasons.
                    Dim initchrpro As CharacterProperties = footer.BeginUpdateCharacters(footer.Range)
                    initchrpro.Hidden = False
                    footer.EndUpdateCharacters(initchrpro)

                End If
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Adds a 1×1 table at the end of the footer and puts the stamp in its only cell, the position
    ''' ClearStampDoc looks at later. With the outer borders and the inside vertical border set to
    ''' None, a single-cell table shows no lines.
    ''' </summary>
    Private Sub createdfootertable(ByRef server As RichEditDocumentServer, ByRef footer As SubDocument, ByVal strstamp As String)
        Try
            Dim tbl As Table = footer.Tables.Create(footer.Range.End, 1, 1, AutoFitBehaviorType.FixedColumnWidth)
            tbl.Borders.Top.LineStyle = TableBorderLineStyle.None
            tbl.Borders.Bottom.LineStyle = TableBorderLineStyle.None
            tbl.Borders.Left.LineStyle = TableBorderLineStyle.None
            tbl.Borders.Right.LineStyle = TableBorderLineStyle.None
            tbl.Borders.InsideVerticalBorder.LineStyle = TableBorderLineStyle.None
            Dim cell As TableCell = tbl.FirstRow.Cells(0)
            Dim docrng As DocumentRange = footer.InsertText(cell.ContentRange.Start, strstamp)
            Dim chproperty As CharacterProperties = footer.BeginUpdateCharacters(docrng)
            chproperty.Hidden = False
            ' iAutoStampFont sets the point size of the stamp text only, not of the rest of the
            ' footer.
            chproperty.FontSize = iAutoStampFont
            footer.EndUpdateCharacters(chproperty)
            ' iAutoStampPosition 0 aligns the cell paragraph left, 1 centre, 2 right, and any
            ' other value falls back to centre.
            If iAutoStampPosition = 0 Then
                footer.Paragraphs.Get(cell.ContentRange.Start).Alignment = ParagraphAlignment.Left
            ElseIf iAutoStampPosition = 1 Then
                footer.Paragraphs.Get(cell.ContentRange.Start).Alignment = ParagraphAlignment.Center
            ElseIf iAutoStampPosition = 2 Then
                footer.Paragraphs.Get(cell.ContentRange.Start).Alignment = ParagraphAlignment.Right
            Else
                footer.Paragraphs.Get(cell.ContentRange.Start).Alignment = ParagraphAlignment.Center
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Removes every occurrence of the dvStamp text from the left, centre and right parts of the
    ''' odd, first-page and even footers of each worksheet. Headers are not touched. Unlike
    ''' ClearStampDoc it uses String.Replace, so all occurrences go, and it reports nothing back to
    ''' the caller.
    ''' </summary>
    Private Sub ClearStampExcel(ByRef xlwbk As DevExpress.Spreadsheet.Workbook)
        Try
            Dim strstamp As String = ""
            If Not xlwbk.DocumentProperties.Custom("dvStamp") Is Nothing Then
                strstamp = xlwbk.DocumentProperties.Custom("dvStamp").ToString
            End If
            If Not strstamp = "" Then
                Dim xlstmp As DevExpress.Spreadsheet.Worksheet
                For Each xlstmp In xlwbk.Worksheets
                    Dim existinstamptext As String = ""
                    ' The property does not change between sheets, so this test and the parse give
                    ' the same result for every worksheet.
                    If strstamp.Contains("<dv>") = True And strstamp.Contains("</dv>") = True And Not strstamp.Contains(strdisablestamp) Then
                        Dim firstIndx As Integer = strstamp.IndexOf("<dv>") + "<dv>".Length ' EXCLUDING label
                        Dim lastIndx As Integer = strstamp.IndexOf("</dv>")
                        existinstamptext = strstamp.Substring(firstIndx, lastIndx - firstIndx)
                        Dim hopt As DevExpress.Spreadsheet.WorksheetHeaderFooterOptions = xlstmp.HeaderFooterOptions
                        ' The flags are switched so that the odd, first and even footers can all
                        ' be edited. Afterwards each processed sheet gets back the settings it
                        ' had before.
                        Dim blnoddeven As Boolean = hopt.DifferentOddEven
                        Dim blnfirst As Boolean = hopt.DifferentFirst
                        hopt.DifferentOddEven = False
                        hopt.OddFooter.Left = hopt.OddFooter.Left.Replace(existinstamptext, "")
                        hopt.OddFooter.Right = hopt.OddFooter.Right.Replace(existinstamptext, "")
                        hopt.OddFooter.Center = hopt.OddFooter.Center.Replace(existinstamptext, "")
                        hopt.DifferentFirst = True
                        hopt.FirstFooter.Left = hopt.FirstFooter.Left.Replace(existinstamptext, "")
                        hopt.FirstFooter.Right = hopt.FirstFooter.Right.Replace(existinstamptext, "")
                        hopt.FirstFooter.Center = hopt.FirstFooter.Center.Replace(existinstamptext, "")

                        ' With odd/even on and first-page off, this second pass reaches the even
                        ' footer; the odd footer is cleared again, which changes nothing when the
                        ' text is already gone.
                        hopt.DifferentOddEven = True
                        hopt.DifferentFirst = False
                        hopt.OddFooter.Left = hopt.OddFooter.Left.Replace(existinstamptext, "")
                        hopt.OddFooter.Right = hopt.OddFooter.Right.Replace(existinstamptext, "")
                        hopt.OddFooter.Center = hopt.OddFooter.Center.Replace(existinstamptext, "")
                        hopt.EvenFooter.Left = hopt.EvenFooter.Left.Replace(existinstamptext, "")
                        hopt.EvenFooter.Right = hopt.EvenFooter.Right.Replace(existinstamptext, "")
                        hopt.EvenFooter.Center = hopt.EvenFooter.Center.Replace(existinstamptext, "")
                        hopt.DifferentOddEven = blnoddeven
                        hopt.DifferentFirst = blnfirst
                    End If
                Next
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

End Module
