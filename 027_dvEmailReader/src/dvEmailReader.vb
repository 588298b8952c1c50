' A WinForms user control that shows an Outlook MSG or MIME EML email. LoadDocument parses the
' message with MsgReader and fills the header text boxes. It also writes each attachment into a
' new per-load temporary folder, lists those files as icon cards and renders the body in a
' DevExpress rich edit viewer. Search, find-all highlighting and zoom act on that viewer, while
' print and the PDF export handlers rebuild the body in a separate document server with an HTML
' header table on top. The read flag passed to LoadDocument gates every output, and the file
' exports raise AuditEventChanged with the file id and target path.
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraRichEdit
Imports MsgReader.Outlook
Imports MsgReader.Mime
Imports DevExpress.XtraEditors
Imports System.IO
Imports DevExpress.XtraEditors.Controls
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
Imports System.Globalization
Imports DevExpress.Office.Utils
Imports GalbeRio.ModMain

Public Class dvEmailReader

#Region "Declarations"

    ''' <summary>
    ''' Backing table of the attachment cards; BindAttachment adds its columns once, and each
    ''' LoadDocument clears and refills its rows.
    ''' </summary>
    Dim dtAttachment As New DataTable
    ''' <summary>
    ''' Image combo editor drawn in each card; AddDocs adds one item per attachment, mapping that
    ''' row's SRNO value to its display name and image index.
    ''' </summary>
    Private WithEvents imgIcon As New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    ''' <summary>
    ''' Scratch row that AddDocs uses while building each attachment entry.
    ''' </summary>
    Dim dr As DataRow
    ''' <summary>
    ''' Running value written to SRNO and used as the combo item key, so each added attachment gets
    ''' its own item; AddDocs increments it after every row.
    ''' </summary>
    Dim iconCounter As Short
    ''' <summary>
    ''' LoadDocument picks the value from the file extension, compared after upper-casing.
    ''' </summary>
    Public Enum FileType
        MSG
        EML
    End Enum

    Public Enum AuditEvent
        Export = 1
    End Enum
    ''' <summary>
    ''' Raised after a PDF export to a user-chosen path, carrying the file id, AuditEvent.Export and
    ''' that path.
    ''' </summary>
    Public Event AuditEventChanged(ByVal e As AuditEventArg)
    ''' <summary>
    ''' Step added or removed per click of the zoom buttons; 0.05 is five percent of actual size.
    ''' </summary>
    Dim _RTFZoomIncrement As Single = 0.05
    ''' <summary>
    ''' Payload of AuditEventChanged; the export handlers fill the fields just before raising the
    ''' event.
    ''' </summary>
    Public Class AuditEventArg
        Public FileId As String
        Public AuditType As AuditEvent
        Public ExportLocation As String
    End Class
    Private Property RTFZoomIncrement As Single
        Get
            Return _RTFZoomIncrement
        End Get
        Set(value As Single)
            _RTFZoomIncrement = value
        End Set
    End Property
    ''' <summary>
    ''' Id of the loaded message, stored by LoadDocument and only passed on in audit events.
    ''' </summary>
    Private Property FileID() As String
        Get
            Return _FileID
        End Get
        Set(ByVal Value As String)
            _FileID = Value
        End Set
    End Property
    ''' <summary>
    ''' Set from CanRead on each load; when False, print and every save or export handler shows a
    ''' warning and stops.
    ''' </summary>
    Private Property BlnReadRgiht() As Boolean
        Get
            Return _BlnReadRgiht
        End Get
        Set(ByVal Value As Boolean)
            _BlnReadRgiht = Value
        End Set
    End Property
    ''' <summary>
    ''' Name of the loaded file without its folder; the temp-folder save handler uses its stem for
    ''' the PDF name, so "mail.eml" gives "mail.pdf".
    ''' </summary>
    Private Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(ByVal Value As String)
            _FileName = Value
        End Set
    End Property

    Private _FileName As String
    Private _FileID As String
    Private _BlnReadRgiht As Boolean

    Dim _ExportFileName As String
    ''' <summary>
    ''' Supplies the default name in the PDF save dialogs: the extension is dropped and ".pdf"
    ''' added, so "report.msg" is offered as "report.pdf".
    ''' </summary>
    Public Property ExportFileName As String
        Get
            Return Me._ExportFileName
        End Get
        Set(value As String)
            Me._ExportFileName = value
        End Set
    End Property
    Dim _ShowHidePDFExportbtn As Boolean
    ''' <summary>
    ''' Toggles btnSaveAsPDF: False hides it with Never and True shows it with Always; nothing else
    ''' here reads the stored flag.
    ''' </summary>
    Public Property ShowHidePDFExportBtn As Boolean
        Get
            Return Me._ShowHidePDFExportbtn
        End Get
        Set(value As Boolean)
            Me._ShowHidePDFExportbtn = value
            If _ShowHidePDFExportbtn = False Then
                Me.btnSaveAsPDF.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
            Else
                Me.btnSaveAsPDF.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
            End If
        End Set
    End Property

#End Region

#Region "Functions"

    ''' <summary>
    ''' Builds the attachment table schema and turns layoutIcon into a strip of fixed 100x17 cards.
    ''' Only SRNO is visible, drawn through imgIcon, so each card shows the icon and name of the
    ''' combo item whose value equals that row's SRNO. Must run exactly once, since a second call
    ''' would add duplicate column names and throw.
    ''' </summary>
    Private Sub BindAttachment()

        Try
            dtAttachment.Columns.Add("ICON", Type.GetType("System.Int32"))
            dtAttachment.Columns.Add("ATTACHMENTNAME", Type.GetType("System.String"))
            dtAttachment.Columns.Add("FILENAMEPATH", Type.GetType("System.String"))
            dtAttachment.Columns.Add("SRNO", Type.GetType("System.Int32"))
            ' Binding before PopulateColumns lets the view create one column per table column, and
            ' the lines below look those columns up by name.
            gdIcon.DataSource = dtAttachment
            imgIcon.SmallImages = imglstMain
            gdIcon.RepositoryItems.Add(imgIcon)
            layoutIcon.PopulateColumns()
            layoutIcon.OptionsSelection.MultiSelect = True

            ' Zero card intervals plus the 1-pixel template padding place the cards edge to edge.
            layoutIcon.CardHorzInterval = 0
            layoutIcon.CardVertInterval = 0
            layoutIcon.Appearance.ViewBackground.BackColor = Me.BackColor
            layoutIcon.Appearance.Card.BackColor = Me.BackColor
            layoutIcon.TemplateCard.Padding = New DevExpress.XtraLayout.Utils.Padding(1, 1, 1, 1)
            layoutIcon.OptionsView.ViewMode = DevExpress.XtraGrid.Views.Layout.LayoutViewMode.MultiRow
            imgIcon.BorderStyle = BorderStyles.NoBorder
            layoutIconCard.Size = New System.Drawing.Size(100, 17)
            layoutIcon.Columns("SRNO").LayoutViewField.TextVisible = False
            CType(layoutIcon.Columns("SRNO").LayoutViewField, DevExpress.XtraLayout.LayoutControlItem).AllowHotTrack = True

            layoutIcon.Columns("SRNO").LayoutViewField.Padding = New DevExpress.XtraLayout.Utils.Padding(0)

            CType(layoutIcon.Columns("SRNO").LayoutViewField, DevExpress.XtraLayout.LayoutControlItem).MinSize = New System.Drawing.Size(100, 17)
            CType(layoutIcon.Columns("SRNO").LayoutViewField, DevExpress.XtraLayout.LayoutControlItem).MaxSize = New System.Drawing.Size(100, 17)
            layoutIcon.OptionsBehavior.Editable = False
            layoutIcon.Columns("SRNO").OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
            layoutIcon.Columns("SRNO").OptionsFilter.AllowFilter = True
            layoutIcon.Columns("SRNO").OptionsFilter.AllowAutoFilter = True
            layoutIcon.Columns("SRNO").OptionsColumn.AllowFocus = True

            layoutIcon.Columns("SRNO").ColumnEdit = imgIcon
            CType(layoutIcon.Columns("SRNO").LayoutViewField, DevExpress.XtraLayout.LayoutControlItem).SizeConstraintsType = DevExpress.XtraLayout.SizeConstraintsType.Custom
            layoutIcon.OptionsFilter.AllowFilterEditor = False
            layoutIcon.OptionsBehavior.ScrollVisibility = DevExpress.XtraGrid.Views.Base.ScrollVisibility.Auto
            layoutIcon.CardMinSize = New System.Drawing.Size(100, 17)
            layoutIcon.OptionsView.PartialCardWrapThreshold = layoutIcon.CardMinSize.Width

            imgIcon.ReadOnly = True
            ' Removing the first button leaves the editor without its drop-down, so the read-only
            ' combo acts only as an icon-and-text display.
            imgIcon.Buttons.RemoveAt(0)

            ' The other three columns stay in the table for lookups, for example FILENAMEPATH on
            ' double-click, but are hidden from the cards.
            layoutIcon.Columns("ATTACHMENTNAME").Visible = False
            layoutIcon.Columns("FILENAMEPATH").Visible = False
            layoutIcon.Columns("ICON").Visible = False

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reads the whole file into a memory stream and hands it to the stream overload with just the
    ''' file's name, so the extension decides MSG versus EML. Exceptions, including a missing file,
    ''' are logged.
    ''' </summary>
    Public Sub LoadDocument(ByVal FileID As String, ByVal FileNamePath As String, ByVal CanRead As Boolean)
        Try

            Dim tempStream As New MemoryStream
            Dim buffer() As Byte = File.ReadAllBytes(FileNamePath)
            tempStream.Write(buffer, 0, buffer.Length)
            ' After Write the position is at the end, so the stream is rewound for the parsers to
            ' read from the first byte.
            tempStream.Seek(0, SeekOrigin.Begin)
            LoadDocument(tempStream, FileID, Path.GetFileName(FileNamePath), CanRead)
            ' The stream is closed only after the overload returns, when parsing and attachment
            ' extraction are complete.
            tempStream.Close()
            tempStream.Dispose()

            ' Loading from a path hides the PDF export and print buttons; the stream overload on
            ' its own leaves them as they are.
            tbExport_1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
            tbPrint.Visibility = DevExpress.XtraBars.BarItemVisibility.Never


            LastRTFString = ""
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the attachment list and search state, then parses the stream by type. For MSG,
    ''' attachments are written to disk, and inline images whose content id occurs in the HTML are
    ''' pointed at their saved copies instead of being listed. For EML every attachment is saved and
    ''' listed. The body loads as HTML when present, otherwise as plain text, and is zoomed to fit
    ''' the width; any exception is logged.
    ''' </summary>
    Public Sub LoadDocument(ByVal memoryMessage As MemoryStream, ByVal FileID As String, ByVal Filename As String, ByVal CanRead As Boolean)
        Try
            dtAttachment.Rows.Clear()
            dtAttachment.AcceptChanges()
            ' An extension other than .MSG or .EML leaves ftype as it was, so such a file is
            ' parsed as the previous type, which is MSG on first use.
            If Path.GetExtension(Filename).ToUpper(Cl_En) = ".MSG" Then
                ftype = FileType.MSG
            ElseIf Path.GetExtension(Filename).ToUpper(Cl_En) = ".EML" Then
                ftype = FileType.EML
            End If
            ' Clearing the last search term makes the next SearchRTFWord start over the whole new
            ' document instead of continuing a range from the old one.
            LastRTFString = ""
            Me.FileID = FileID
            Me.FileName = Filename
            Me.BlnReadRgiht = CanRead
            ' Creates a new unique folder for this message and deletes the one made by the
            ' previous load, which removes the last message's attachment files.
            Dim attachmentPath As String = GetTemporaryFolder()
            Me.tbSearch.EditValue = ""


            Select Case ftype

                Case FileType.MSG
                    Dim msg As New MsgReader.Outlook.Storage.Message(memoryMessage, FileAccess.Read)

                    Me.txtFrom.Text = msg.GetEmailSender(False, False)
                    Me.txtTo.Text = msg.GetEmailRecipients(MsgReader.Outlook.RecipientType.[To], False, False)
                    Me.txtSent.Text = If(msg.SentOn.HasValue, CStr(msg.SentOn.Value.LocalDateTime), "")
                    Me.txtCc.Text = msg.GetEmailRecipients(MsgReader.Outlook.RecipientType.Cc, False, False)
                    Me.txtSubject.Text = msg.Subject
                    Dim strBodyHtml As String = msg.BodyHtml
                    Dim blnIsBodyHtml As Boolean = True
                    ' A missing HTML body switches to plain BodyText below and turns off the
                    ' inline-image rewriting in the loop.
                    If strBodyHtml Is Nothing Then blnIsBodyHtml = False
                    Dim matchFilename As String
                    For intloop As Int16 = 0 To msg.Attachments.Count - 1
                        ' Attachments without a file name are skipped entirely, neither saved nor
                        ' listed.
                        If msg.Attachments(intloop).Filename IsNot Nothing Then

                            Dim blnMsgAdded As Boolean = False

                            ' Invalid characters are stripped and a numeric suffix is added on a
                            ' clash, so two attachments both named "a.pdf" are saved as a.pdf and
                            ' a_2.pdf.
                            matchFilename = FileExistsMakeNew(attachmentPath & "\" & RemoveInvalidFileNameChars(msg.Attachments(intloop).Filename))
                            Try
                                ' Exact type checks: plain attachments are written from their
                                ' bytes, and embedded emails are saved as their own message file
                                ' and flagged so they are always listed, never inlined.
                                If msg.Attachments(intloop).GetType() = GetType(Storage.Attachment) Then
                                    File.WriteAllBytes(matchFilename, DirectCast(msg.Attachments(intloop), Storage.Attachment).Data)
                                    Application.DoEvents()
                                ElseIf msg.Attachments(intloop).GetType() = GetType(Storage.Message) Then
                                    DirectCast(msg.Attachments(intloop), Storage.Message).Save(matchFilename)
                                    Application.DoEvents()
                                    blnMsgAdded = True
                                End If
                            Catch ex As Exception
                                WriteLogError(LogLocation.Client, ex)
                                ' A failed write is logged and that attachment is skipped, so it
                                ' does not appear in the card list.
                                Continue For
                            End Try
                            ' An inline image is one whose content id occurs in the HTML. For
                            ' example, with ContentId "img1" saved at C:\T\img1.png,
                            ' src="cid:img1" becomes src="C:\T\img1.png" so the viewer loads it
                            ' from disk, and the image is not listed as a card.
                            If blnMsgAdded = False AndAlso blnIsBodyHtml AndAlso Not String.IsNullOrEmpty(msg.Attachments(intloop).ContentId) AndAlso strBodyHtml.Contains(msg.Attachments(intloop).ContentId) Then
                                strBodyHtml = strBodyHtml.Replace("cid:" & msg.Attachments(intloop).ContentId, matchFilename)
                            Else
                                AddDocs(matchFilename)
                            End If
                        End If
                    Next
                    ' BeginUpdate and EndUpdate wrap the body load and the zoom so the viewer
                    ' redraws once.
                    rtfEmailViewer.BeginUpdate()
                    If blnIsBodyHtml Then
                        rtfEmailViewer.HtmlText = strBodyHtml
                    Else
                        rtfEmailViewer.Text = msg.BodyText
                    End If
                    FitToWidthRTF()
                    rtfEmailViewer.EndUpdate()
                    ' Remembered so GetDocumentServer copies the body back out in the same form,
                    ' HTML or plain text.
                    IsBodyHtml = blnIsBodyHtml
                    Exit Select
                Case FileType.EML
                    Dim emlOb As MsgReader.Mime.Message = MsgReader.Mime.Message.Load(memoryMessage)

                    If emlOb.Headers IsNot Nothing Then
                        If emlOb.Headers.[To] IsNot Nothing Then
                            Me.txtTo.Text = emlOb.GetEmailAddresses(emlOb.Headers.[To], False, False)
                        End If
                        If emlOb.Headers.Cc IsNot Nothing Then
                            Me.txtCc.Text = emlOb.GetEmailAddresses(emlOb.Headers.Cc, False, False)
                        End If
                        If emlOb.Headers.From IsNot Nothing Then
                            ' The From header is shown in its raw form, while To and Cc go through
                            ' GetEmailAddresses.
                            Me.txtFrom.Text = emlOb.Headers.From.Raw
                        End If
                        Me.txtSent.Text = emlOb.Headers.DateSent.LocalDateTime
                        Me.txtSubject.Text = emlOb.Headers.Subject
                    End If
                    ' Every MIME attachment is saved and listed; unlike the MSG branch there is no
                    ' content-id rewriting, so inline images appear only as cards.
                    For intloop As Int16 = 0 To emlOb.Attachments.Count - 1
                        Dim emlFilename As String = FileExistsMakeNew(attachmentPath & "\" & RemoveInvalidFileNameChars(emlOb.Attachments(intloop).FileName))
                        emlOb.Attachments(intloop).Save(New FileInfo(emlFilename))
                        Application.DoEvents()
                        AddDocs(emlFilename)
                    Next
                    rtfEmailViewer.BeginUpdate()
                    If emlOb.HtmlBody IsNot Nothing Then
                        ' Body bytes are always decoded as UTF-8. If the message has neither an
                        ' HTML nor a text body, the viewer keeps the previous body and IsBodyHtml
                        ' keeps its previous value.
                        rtfEmailViewer.HtmlText = System.Text.Encoding.UTF8.GetString(emlOb.HtmlBody.Body)
                        IsBodyHtml = True
                    ElseIf emlOb.TextBody IsNot Nothing Then
                        rtfEmailViewer.Text = System.Text.Encoding.UTF8.GetString(emlOb.TextBody.Body)
                        IsBodyHtml = False
                    End If
                    FitToWidthRTF()
                    rtfEmailViewer.EndUpdate()

                    Exit Select
            End Select
            ' The attachment panel and its separator are shown only when at least one card was
            ' added.
            If dtAttachment.Rows.Count = 0 Then
                pnlAttachment.Visible = False
                pnlSep1.Visible = False
            Else
                pnlSep1.Visible = True
                pnlAttachment.Visible = True
            End If
            gdIcon.BackColor = Color.White
            layoutIcon.Appearance.ViewBackground.BackColor = Color.White
            gdIcon.LookAndFeel.UseDefaultLookAndFeel = False
            gdIcon.LookAndFeel.UseWindowsXPTheme = False
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Defaults to True; every MSG load sets it, and EML loads set it when a body exists.
    ''' </summary>
    Private IsBodyHtml As Boolean = True
    ''' <summary>
    ''' Term of the last successful SearchRTFWord; if the new term equals it, the search continues
    ''' after the previous hit.
    ''' </summary>
    Private LastRTFString As String

    Private ftype As FileType
    ''' <summary>
    ''' Range still to search: from the end of the last hit to the document end, or the whole
    ''' document after a new term or a miss.
    ''' </summary>
    Private SearchRTFRange As DocumentRange

    ''' <summary>
    ''' Makes a directory path end with a backslash so a file name can be appended directly: "C:\T"
    ''' becomes "C:\T\", and "C:\T\" is returned as is.
    ''' </summary>
    Private Function CheckForSlash(ByVal line As String) As String
        Try
            If line.EndsWith("\") = True Then
                Return line
            Else
                Return line & "\"
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Function

    ''' <summary>
    ''' Removes, one at a time, every character that Path.GetInvalidFileNameChars reports, so
    ''' "a:b?.txt" becomes "ab.txt" on Windows. An exception is logged and Nothing is returned.
    ''' </summary>
    Private Function RemoveInvalidFileNameChars(fileName As String) As String
        Try
            Dim invalidFileNameChars = Path.GetInvalidFileNameChars()
            Return invalidFileNameChars.Aggregate(fileName, Function(current, c) current.Replace(c.ToString(CultureInfo.InvariantCulture), String.Empty))
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the path unchanged if no file exists there, otherwise tries suffixes from _2 upward.
    ''' If C:\T\a.pdf and C:\T\a_2.pdf exist, the result is C:\T\a_3.pdf. Each candidate is built
    ''' from the original name, so suffixes never stack.
    ''' </summary>
    Private Function FileExistsMakeNew(ByVal fileName As String) As String
        Try
            Dim fileNumber As Integer = 2
            Dim directory As String = CheckForSlash(Path.GetDirectoryName(fileName))
            Dim currentFileName As String = fileName
            Do While File.Exists(currentFileName)
                currentFileName = directory & Path.GetFileNameWithoutExtension(fileName) & "_" & fileNumber & Path.GetExtension(fileName)
                fileNumber = fileNumber + 1
            Loop
            Return currentFileName
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Function

    ''' <summary>
    ''' Scales the print-layout view so the first section's page width fills the control minus a
    ''' 34-pixel margin. The page width in document units is converted to pixels at the control's
    ''' DPI: 2550 units at 96 DPI is 816 pixels, and a control 850 pixels wide gives 816/816, a zoom
    ''' of 1.0. This sets PrintLayoutView's zoom directly, while the zoom buttons change ActiveView.
    ''' </summary>
    Private Sub FitToWidthRTF()
        Try
            Dim allowedWidth As Integer = rtfEmailViewer.Width - 34
            Dim pageWidth As Single = Units.DocumentsToPixelsF(rtfEmailViewer.Document.Sections(0).Page.Width, rtfEmailViewer.DpiX)

            Dim zoomFactor As Single = (allowedWidth / pageWidth)
            rtfEmailViewer.Views.PrintLayoutView.ZoomFactor = zoomFactor

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The base folder is a fixed subfolder of the system temp path, and each call appends a new
    ''' GUID, so every load gets its own folder. CreateDirectory also creates any missing parents,
    ''' which the temp-folder save handler relies on.
    ''' </summary>
    Private Function GetTemporaryFolder() As String
        Dim path As String = IO.Path.Combine(System.IO.Path.GetTempPath(), "Melranex\ViewerAttachment")
        ' A failed delete of the old folder, for example while one of its files is still open, is
        ' logged and a new folder is made anyway.
        If _AttachmentFolder IsNot Nothing AndAlso Directory.Exists(_AttachmentFolder) Then
            Try
                DeleteFolder(_AttachmentFolder)
            Catch ex As Exception
                WriteLogError(LogLocation.Client, ex)
            End Try
        End If
        path = IO.Path.Combine(path, Guid.NewGuid().ToString())
        IO.Directory.CreateDirectory(path)
        _AttachmentFolder = path
        Return path
    End Function

    ''' <summary>
    ''' Folder created by the latest GetTemporaryFolder call; the next call removes it first.
    ''' </summary>
    Private _AttachmentFolder As String

    ''' <summary>
    ''' Adds one card for a saved attachment. It adds a table row with a newly added icon index, the
    ''' file name, the full path and the next SRNO, plus the matching imgIcon item that the card
    ''' displays.
    ''' </summary>
    Private Sub AddDocs(ByVal Filename As String)
        Try
            Dim Sext As String
            ' The extension is taken from the last dot, dot included, such as ".pdf"; a path with
            ' no dot uses "Dirgh" as the icon key.
            If InStr(Filename, ".") > 0 Then
                Sext = Filename.Substring(Filename.LastIndexOf("."))
            Else
                Sext = "Dirgh"
            End If
            dr = dtAttachment.NewRow()
            dr("ICON") = GetIconIDX(Sext)
            dr("ATTACHMENTNAME") = Path.GetFileName(Filename)
            dr("FILENAMEPATH") = Filename
            dr("SRNO") = iconCounter
            dtAttachment.Rows.Add(dr)
            iconCounter = iconCounter + 1
            ' Ampersands are doubled so WinForms shows them literally rather than as mnemonic
            ' markers, so "R&D.pdf" displays as "R&D.pdf" and not "RD.pdf".
            Dim comboBoxItem As New ImageComboBoxItem(dr("ATTACHMENTNAME").ToString().Replace("&", "&&"), CType(dr("SRNO"), Int32), CType(dr("ICON"), Int32))
            imgIcon.Items.Add(comboBoxItem)
            ' Keeps the focused card selected after the table change.
            If (layoutIcon.FocusedRowHandle >= 0) Then
                layoutIcon.SelectRow(layoutIcon.FocusedRowHandle)
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds a new image to imglstMain on every call, even for a repeated extension, and returns its
    ''' index, so with three images already present the result is 3. Errors are logged, shown when
    ''' show_error is True, and the function then returns 0.
    ''' </summary>
    Private Function GetIconIDX(ByVal ext As String) As Integer
        Try
            If ext.Trim = "" Then ext = "Dirgh"
            imglstMain.Images.Add(GetDefaultIcon(ext))
            Return imglstMain.Images.Count - 1
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Upper-cases the extension and delegates to GalbeRio.ModMain.GetDefaultIcon; any exception is
    ''' swallowed and Nothing is returned.
    ''' </summary>
    Private Function GetDefaultIcon(ByVal extension As String) As Image
        Try
            extension = extension.ToUpper(Cl_En)
            Return GalbeRio.ModMain.GetDefaultIcon(extension)
        Catch ex As Exception
        End Try
    End Function

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Must follow InitializeComponent, because BindAttachment configures the grid, view and
        ' image list that the designer creates.
        BindAttachment()

    End Sub

    ''' <summary>
    ''' Raises the active view's zoom by RTFZoomIncrement unless it is already 3 or more. The check
    ''' comes before the step, so from 2.97 one click reaches 3.02 and the next click is ignored.
    ''' </summary>
    Private Sub tbZoomIn_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbZoomIn.ItemClick
        Try
            If rtfEmailViewer.ActiveView.ZoomFactor >= 3 Then Exit Sub
            rtfEmailViewer.ActiveView.ZoomFactor = rtfEmailViewer.ActiveView.ZoomFactor + RTFZoomIncrement
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Lowers the zoom by the same step unless it is already 0.2 or less, so from 0.22 one click
    ''' reaches 0.17 and further clicks do nothing.
    ''' </summary>
    Private Sub tbZoomOut_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbZoomOut.ItemClick
        Try
            If rtfEmailViewer.ActiveView.ZoomFactor <= 0.2 Then Exit Sub
            rtfEmailViewer.ActiveView.ZoomFactor = rtfEmailViewer.ActiveView.ZoomFactor - RTFZoomIncrement
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub tbActualSize_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbActualSize.ItemClick
        Try
            rtfEmailViewer.ActiveView.ZoomFactor = 1
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the next occurrence of strText after the previous hit, selects it and scrolls to it.
    ''' Repeating the same term continues through SearchRTFRange, while a new term restarts over the
    ''' whole document. On a miss the optional message is shown and the range is reset, so the next
    ''' call wraps around to the start. An empty string does nothing.
    ''' </summary>
    Public Sub SearchRTFWord(ByVal strText As String, Optional blnShowMessage As Boolean = True)
        Try
            If strText = "" Then
                Exit Sub
            End If
            tbSearch.EditValue = strText
            If Not LastRTFString = strText Then
                SearchRTFRange = rtfEmailViewer.Document.Range
            End If
            ' The search covers only SearchRTFRange, so hits before the previous one are not found
            ' until a miss resets the range.
            Dim SearchCurr As ISearchResult = rtfEmailViewer.Document.StartSearch(strText, SearchOptions.None, SearchDirection.Forward, SearchRTFRange)
            SearchCurr.FindNext()
            If SearchCurr.CurrentResult Is Nothing Then

                If blnShowMessage Then
                    XtraMessageBox.Show(My.Resources.A1, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                SearchRTFRange = rtfEmailViewer.Document.Range
                Exit Sub
            End If
            rtfEmailViewer.BeginUpdate()
            rtfEmailViewer.Document.CaretPosition = SearchCurr.CurrentResult.[End]
            ' Scrolls so the caret line sits near the top of the visible area, at relative
            ' vertical position 0.07.
            rtfEmailViewer.ScrollToCaret(0.07)

            rtfEmailViewer.Document.Selection = SearchCurr.CurrentResult
            rtfEmailViewer.EndUpdate()
            ' The next range runs from this hit's end to the document end: if the document ends at
            ' 100 and the hit ends at 40, the new range starts at 40 with length 60.
            SearchRTFRange = rtfEmailViewer.Document.CreateRange(SearchCurr.CurrentResult.[End], rtfEmailViewer.Document.Range.End.ToInt() - SearchCurr.CurrentResult.[End].ToInt())
            LastRTFString = strText

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shades every occurrence of strFind in the whole document with a light blue background. It
    ''' does not move the caret, change the search range or clear shading from earlier calls. Empty
    ''' or Nothing only sets the search box.
    ''' </summary>
    Public Sub FindAll(ByVal strFind As String)
        Try
            Me.tbSearch.EditValue = strFind
            If Not String.IsNullOrEmpty(strFind) Then
                rtfEmailViewer.BeginUpdate()
                Dim ranges As DocumentRange() = rtfEmailViewer.Document.FindAll(strFind, SearchOptions.None, rtfEmailViewer.Document.Range)

                For i As Integer = 0 To ranges.Length - 1
                    Dim prop As CharacterProperties = rtfEmailViewer.Document.BeginUpdateCharacters(ranges(i))
                    prop.BackColor = Color.FromArgb(180, 201, 233)
                    rtfEmailViewer.Document.EndUpdateCharacters(prop)
                Next
                rtfEmailViewer.EndUpdate()
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both this button and the Validating handler run SearchRTFWord, so leaving the search box
    ''' also advances to the next hit. Whitespace-only text passes this check but trims to an empty
    ''' string, which SearchRTFWord ignores.
    ''' </summary>
    Private Sub rpSearch_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles rpSearch.ButtonClick
        Try

            If Not CType(sender, ButtonEdit).Text = "" Then
                Dim rpsearchEdit As ButtonEdit = CType(sender, ButtonEdit)
                SearchRTFWord(rpsearchEdit.Text.Trim)
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    Private Sub rpSearch_Validating(sender As Object, e As CancelEventArgs) Handles rpSearch.Validating
        Try
            If Not CType(sender, ButtonEdit).Text = "" Then
                Dim rpsearchEdit As ButtonEdit = CType(sender, ButtonEdit)
                SearchRTFWord(rpsearchEdit.Text.Trim)
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new document server with a copy of the viewer's body, in the form IsBodyHtml names,
    ''' and inserts an HTML header table at position 0. The table lists subject, sender, sent time,
    ''' To and Cc from the text boxes, plus an attachments row only when the card table has rows.
    ''' The caller owns and disposes the result; on failure the error is logged and Nothing is
    ''' returned.
    ''' </summary>
    Private Function GetDocumentServer() As RichEditDocumentServer
        Try
            Dim serverRun As New RichEditDocumentServer()
            If IsBodyHtml Then
                serverRun.HtmlText = rtfEmailViewer.HtmlText
            Else
                serverRun.Text = rtfEmailViewer.Text
            End If
            Dim subDocument As DevExpress.XtraRichEdit.API.Native.Document = serverRun.Document
            Dim caretPosition As DocumentPosition = subDocument.CreatePosition(0)
            Dim Attachments As String = ""
            Dim Header As String = ""
            ' Names are joined with two spaces and the trailing pair is cut below, so cards
            ' "a.pdf" and "b.doc" give "a.pdf  b.doc".
            For intloop As Int16 = 0 To dtAttachment.Rows.Count - 1
                Attachments = Attachments & dtAttachment.Rows(intloop).Item("ATTACHMENTNAME").ToString & "  "
            Next
            If Attachments <> "" Then
                Attachments = Attachments.Remove(Attachments.Length - 2)
                ' This template has placeholders {0} to {5}; the attachment-free template below
                ' has only {0} to {4}, so there the sixth argument goes unused.
                Header = "<table width='100%' ><tr><td style=""font-family: Verdana; padding-left:16px; padding-right:16px; color: #a7adba; font-size: 85%; "" width=70>" & My.Resources.Subject & "</td><td style=""font-family: Verdana; font-size: 85%;"">{0}</td></tr><tr><td style=""font-family: Verdana; padding-left:16px; padding-right:16px; color: #a7adba; font-size: 85%; "">" & My.Resources.fromEmail & "</td><td style=""font-family: Verdana; font-size: 85%;"">{1}</td></tr><tr><td style=""font-family: Verdana; padding-left:16px; padding-right:16px;color: #a7adba; font-size: 85% "">" & My.Resources.SentOn & "</td><td style=""font-family: Verdana; font-size: 85%;"">{2}</td></tr><tr><td style=""font-family: Verdana; padding-left:16px; padding-right:16px; color: #a7adba; font-size: 85%; "">" & My.Resources.ToEmail & "</td><td style=""font-family: Verdana;font-size: 85%; "">{3}</td></tr><tr><td style=""font-family: Verdana; padding-left:16px; padding-right:16px; color: #a7adba; font-size: 85%; "">" & My.Resources.CCEmail & "</td><td style=""font-family: Verdana; font-size: 85%;"">{4}</td></tr><tr><td style=""font-family: Verdana; vertical-align: top; padding-left:16px; padding-right:16px;color: #a7adba; font-size: 85%; "">" & My.Resources.Attachments & "</td><td style=""font-family: Verdana; text-align:left ;font-size: 85%;"">{5}</td></tr></table><p style=""color: #a7adba; text-decoration: underline; "" width=100%>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</p><br>"
            Else
                Header = "<table width='100%' ><tr><td style=""font-family: verdana; padding-left:16px; padding-right:16px; color: #a7adba; font-size: 85%; "" width=70>" & My.Resources.Subject & "</td><td style=""font-family: Verdana;font-size: 85%; "">{0}</td></tr><tr><td style=""font-family: verdana; padding-left:16px; padding-right:16px; color: #a7adba; font-size: 85%; "">" & My.Resources.fromEmail & "</td><td style=""font-family: Verdana;font-size: 85%; "">{1}</td></tr><tr><td style=""font-family: verdana; padding-left:16px; padding-right:16px;color: #a7adba; font-size: 85%; "">" & My.Resources.SentOn & "</td><td style=""font-family: Verdana;font-size: 85%; "">{2}</td></tr><tr><td style=""font-family: verdana; padding-left:16px; padding-right:16px; color: #a7adba; font-size: 85%; "">" & My.Resources.ToEmail & "</td><td style=""font-family: Verdana;font-size: 85%; "">{3}</td></tr><tr><td style=""font-family: verdana; padding-left:16px; padding-right:16px; color: #a7adba; font-size: 85%; "">" & My.Resources.CCEmail & "</td><td style=""font-family: Verdana;font-size: 85%; "">{4}</td></tr></table><p style=""color: #a7adba; text-decoration: underline;"" width=100%>&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;&nbsp;</p><br>"
            End If
            ' Subject, sender, To and Cc are HTML-encoded before insertion, so a value such as
            ' "<a>" shows as text rather than being parsed as a tag.
            Header = String.Format(Header, System.Net.WebUtility.HtmlEncode(Me.txtSubject.Text), System.Net.WebUtility.HtmlEncode(Me.txtFrom.Text), Me.txtSent.Text, System.Net.WebUtility.HtmlEncode(Me.txtTo.Text), System.Net.WebUtility.HtmlEncode(Me.txtCc.Text), Attachments)
            subDocument.InsertHtmlText(caretPosition, Header)
            Return serverRun
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Shows a print preview of GetDocumentServer's document through a printable component link,
    ''' after the read-flag check. The server, printing system and link are all disposed when the
    ''' preview closes.
    ''' </summary>
    Private Sub tbPrint_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbPrint.ItemClick
        Try
            If Not BlnReadRgiht Then
                XtraMessageBox.Show(My.Resources.A49, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            Using PrinterServer As RichEditDocumentServer = GetDocumentServer()
                Using printingSystem1 As New PrintingSystem()
                    Using link1 As New PrintableComponentLink(printingSystem1)
                        link1.Component = PrinterServer
                        link1.CreateDocument()
                        link1.ShowPreviewDialog()
                    End Using
                End Using
            End Using
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Exports the header-plus-body document to a PDF the user picks, offering ExportFileName's
    ''' stem as the name. Paths over 256 characters are refused with a message. The PDF is rendered
    ''' into memory and then written to the chosen path, after which AuditEventChanged is raised and
    ''' a confirmation is shown. Cancelling the dialog writes nothing and raises no event.
    ''' </summary>
    Private Sub tbExport_1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbExport_1.ItemClick
        Try
            If Not BlnReadRgiht Then
                XtraMessageBox.Show(My.Resources.A49, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            Using PrinterServer As RichEditDocumentServer = GetDocumentServer()
            Dim s As String
            Dim dlgSave As New SaveFileDialog
            dlgSave.DefaultExt = "pdf"
            dlgSave.Filter = "PDF Files|*.pdf"
            dlgSave.FileName = Path.GetFileNameWithoutExtension(ExportFileName) & ".pdf"
            If dlgSave.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                s = dlgSave.FileName
                If s.Length > 256 Then
                    XtraMessageBox.Show(My.Resources.A99, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                ' FileMode.Create truncates an existing file, so choosing an existing name
                ' replaces it.
                Dim fs As New System.IO.FileStream(s, FileMode.Create, FileAccess.Write)
                Dim TempStrm As New System.IO.MemoryStream
                PrinterServer.ExportToPdf(TempStrm)

                fs.Write(TempStrm.ToArray, 0, TempStrm.ToArray.Length)
                fs.Dispose()

                ' Raise Versioning
                Dim evtAudit As New AuditEventArg
                evtAudit.FileId = Me.FileID
                evtAudit.AuditType = AuditEvent.Export
                evtAudit.ExportLocation = s
                ' Raised only after the bytes are written and the file stream is disposed, so
                ' handlers find a complete file at ExportLocation.
                RaiseEvent AuditEventChanged(evtAudit)
                XtraMessageBox.Show(My.Resources.EX1, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            dlgSave.Dispose()
            End Using

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>
    ''' NaN means no width has been recorded yet; the first SizeChanged stores the width here.
    ''' </summary>
    Dim initialWidth As Double = Double.NaN
    ''' <summary>
    ''' Refits the zoom once. The first event records the width, and the first later event with a
    ''' different width calls FitToWidthRTF and sets blnSetFitToWidth, so later resizes do not
    ''' refit. For example, a recorded 600 resized to 800 refits, but a later resize to 1000 does
    ''' not.
    ''' </summary>
    Private Sub rtfEmailViewer_SizeChanged(sender As Object, e As EventArgs) Handles rtfEmailViewer.SizeChanged
        Try
            If Not blnSetFitToWidth Then
                If Double.IsNaN(initialWidth) Then
                    initialWidth = rtfEmailViewer.Width
                End If
                If initialWidth <> rtfEmailViewer.Width Then
                    FitToWidthRTF()
                    blnSetFitToWidth = True
                End If

            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try

    End Sub
    Private blnSetFitToWidth As Boolean = False

#End Region

    ''' <summary>
    ''' Opens the focused card's saved file with its shell association. If the exception message
    ''' equals the resource Err_OpenException, the Windows "Open with" dialog is launched through
    ''' rundll32 for the same path.
    ''' </summary>
    Private Sub layoutIcon_DoubleClick(sender As Object, e As EventArgs) Handles layoutIcon.DoubleClick
        Dim strFile As String = ""
        Try
            If layoutIcon.RowCount <= 0 Then Exit Sub
            strFile = layoutIcon.GetRowCellValue(layoutIcon.FocusedRowHandle, "FILENAMEPATH")
            WaitCursor()
            System.Diagnostics.Process.Start(strFile)
            DefaultCursorSB()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
            If ex.Message = My.Resources.Err_OpenException Then
                Shell("rundll32.exe shell32.dll,OpenAs_RunDLL " + strFile, AppWinStyle.NormalFocus)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as tbExport_1_ItemClick: read-flag check, save dialog seeded from ExportFileName,
    ''' 256-character limit, PDF written through a memory stream, then audit event and confirmation.
    ''' </summary>
    Private Sub btnSaveCopyToLocalComputer_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSaveCopyToLocalComputer.ItemClick
        Try
            If Not BlnReadRgiht Then
                XtraMessageBox.Show(My.Resources.A49, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            Using PrinterServer As RichEditDocumentServer = GetDocumentServer()
            Dim s As String
            Dim dlgSave As New SaveFileDialog
            dlgSave.DefaultExt = "pdf"
            dlgSave.Filter = "PDF Files|*.pdf"
            dlgSave.FileName = Path.GetFileNameWithoutExtension(ExportFileName) & ".pdf"
            If dlgSave.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                s = dlgSave.FileName
                If s.Length > 256 Then
                    XtraMessageBox.Show(My.Resources.A99, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                Dim fs As New System.IO.FileStream(s, FileMode.Create, FileAccess.Write)
                Dim TempStrm As New System.IO.MemoryStream
                PrinterServer.ExportToPdf(TempStrm)

                fs.Write(TempStrm.ToArray, 0, TempStrm.ToArray.Length)
                fs.Dispose()

                ' Raise Versioning
                Dim evtAudit As New AuditEventArg
                evtAudit.FileId = Me.FileID
                evtAudit.AuditType = AuditEvent.Export
                evtAudit.ExportLocation = s
                RaiseEvent AuditEventChanged(evtAudit)
                XtraMessageBox.Show(My.Resources.EX1, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            dlgSave.Dispose()
            End Using

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the header-plus-body PDF into the fixed subfolder of the temp path, named after the
    ''' loaded file's stem, then hands that path to DVImport. No dialog is shown, and unlike the
    ''' other export handlers no AuditEventChanged is raised.
    ''' </summary>
    Private Sub btnSaveCopyToMelranex_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSaveCopyToMelranex.ItemClick
        Try
            If Not BlnReadRgiht Then
                XtraMessageBox.Show(My.Resources.A49, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' GetTempPath ends with a separator, so plain concatenation forms the folder path;
            ' that folder exists once GetTemporaryFolder has run, because it creates its GUID
            ' folder beneath it.
            Dim strTemp As String = System.IO.Path.GetTempPath & "Melranex"
            Dim strPath As String = Path.GetFileNameWithoutExtension(FileName) & ".pdf"
            Dim strFullPath As String = Path.Combine(strTemp, strPath)
            Using PrinterServer As RichEditDocumentServer = GetDocumentServer()

            ' An earlier copy with the same name is overwritten.
            Dim fs As New System.IO.FileStream(strFullPath, FileMode.Create, FileAccess.Write)
            Dim TempStrm As New System.IO.MemoryStream
            PrinterServer.ExportToPdf(TempStrm)

            fs.Write(TempStrm.ToArray, 0, TempStrm.ToArray.Length)
            fs.Dispose()
            ' Main is called with a one-element array whose only element is Nothing, and then the
            ' path is passed to MessageParse after the "SENDTODVSB?" prefix.
            DVImport.MainModule.Main(New String(0) {})
            Dim deleg As New DVImport.clsIPC
            deleg.MessageParse("SENDTODVSB?" + strFullPath)
            End Using

        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

End Class
