' This partial class holds the settings and viewer plumbing of the valvoTix user control. Property
' setters apply their side effects at once: they rescale the title font, set the global DevExpress
' look and feel, toggle toolbars and checkout buttons, and open a database connection in
' mainMod.objDB, which IsFileFolderExist then queries. Rich-text search keeps SearchRTFRange and
' LastRTFString between calls so that each call moves forward through the document. The GdPicture
' loaders share the image handle m_main_Img, and each loader frees the previous handle through
' ReleaseGDPImage before making a new one. SetVisibilityControl shows and enables one viewer panel
' for the chosen document type.
Imports GdPicture10
Imports DBOperation
Imports System.Drawing.Printing
Imports System.IO
Imports DevExpress.XtraGrid.Columns
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.Utils.Menu
Imports DevExpress.Utils.VisualEffects
Imports DevExpress.Data
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.LookAndFeel
Imports DevExpress.Skins
Imports DevExpress.XtraSpreadsheet.Model
Imports DevExpress.XtraSpreadsheet.Utils
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.XtraSpreadsheet.Menu
Imports DevExpress.XtraSpreadsheet.Commands.Internal
Imports DevExpress.XtraSpreadsheet.Localization
Imports DevExpress.Office.Utils
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraRichEdit.Export
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraRichEdit.Commands
Imports DevExpress.XtraRichEdit.Painters
Imports DevExpress.Office.Localization
Imports CADImport    'Import CADImage library
Imports System.Data.SqlClient
Imports DocumentViewerLib
Imports dvEmailReader
Imports DevExpress.Spreadsheet
Imports GalbeRio
Imports GalbeRio.ModMain

Partial Public Class valvoTix
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Holds open file-stream objects keyed by id. AddHashTable disposes every existing entry
    ''' before adding, so at most one entry is held after a successful call. Every value must be a
    ''' clsFileStream, because disposal casts to that type.
    ''' </summary>
    Dim htTabCollection As New Hashtable



#Region "GDPicture Variables"
    ''' <summary>
    ''' Creates the image handles stored in m_main_Img and releases them in ReleaseGDPImage.
    ''' </summary>
    Dim oGdPictureImaging As New GdPicture10.GdPictureImaging
    Private m_mouseMode As MouseMode = MouseMode.MouseModeWindowLeveling
    ''' <summary>
    ''' This timer is stopped whenever ReleaseGDPImage frees the current image.
    ''' </summary>
    Private WithEvents m_timer As New System.Windows.Forms.Timer()
    Private m_lastmouseX As Int32, m_lastmouseY As Int32
#End Region



    ''' <summary>
    ''' InitializeComponent must run before InitiateDocViewer so that the designer-created controls
    ''' exist when the viewer is set up.
    ''' </summary>
    Sub New()
        MyBase.New()
        InitializeComponent()
        InitiateDocViewer()

        ' Reparenting Orb3D makes it a child of the CAD picture box, so it is laid out and drawn
        ' inside that box rather than beside it.
        Me.CadViewerControl.Orb3D.Parent = Me.CadViewerControl.ViewerCADPictureBox
    End Sub

    '# The value will be set on SytemLoadVie CLS and same value will be passed to DocViewer load

    Private _scalefactor As Double = 1.0
    ''' <summary>
    ''' The setter stores the value and then rescales the title font from a 9.75 pt base. The getter
    ''' is read back inside the setter, so the comparisons below see the new value.
    ''' </summary>
    Public Property ScaleFactor() As Double
        Get
            Return _scalefactor
        End Get
        Set(ByVal value As Double)
            _scalefactor = value

            Dim newDesignFontSize As Single = 9.75

            ' Above 1.25 the size is damped to 80%: a scale of 1.5 gives 9.75 * 1.5 * 0.8 = 11.7
            ' pt. Exactly 1.25 gives 9.75 * 1.25 * 0.9 = 10.97 pt. A scale of 1.0 or less is
            ' applied unchanged, for example 0.8 gives 7.8 pt.
            If Me.ScaleFactor > 1.25 Then
                newDesignFontSize = 9.75 * Me.ScaleFactor * (80 / 100)
            ElseIf Me.ScaleFactor = 1.25 Then
                newDesignFontSize = 9.75 * Me.ScaleFactor * (90 / 100)
            Else
                newDesignFontSize = 9.75 * Me.ScaleFactor
            End If

            ' A new Font is built each time with FontStyle.Regular, so any bold or italic style
            ' the label had is dropped.
            Me.lblTitle.Font = New Font(Me.lblTitle.Font.FontFamily, newDesignFontSize, FontStyle.Regular)
            Me.lblTitle.Invalidate()

        End Set
    End Property
    ''' <summary>
    ''' Assigning to UserLookAndFeel.Default changes the default skin for every DevExpress control
    ''' in the process, not just this one. GetSkinBackolor reads this value back.
    ''' </summary>
    Public Property LookandFeel() As UserLookAndFeel
        Get
            Return _LookandFeel
        End Get
        Set(ByVal value As UserLookAndFeel)
            _LookandFeel = value
            DevExpress.LookAndFeel.UserLookAndFeel.Default.Assign(value)
        End Set
    End Property

    ''' <summary>
    ''' Only FileOnly hides the document toolbar and only DocumentManager shows it; any other load
    ''' type leaves the toolbar as it was.
    ''' </summary>
    Public Property DocumentLoadType() As ModMain.DocLoadType
        Get
            Return _DocLoadType
        End Get
        Set(ByVal value As ModMain.DocLoadType)
            _DocLoadType = value
            'doc load type will decide rhether need document toolbar or not.
            If value = ModMain.DocLoadType.FileOnly Then
                SetToolbarVisibility(False)
            ElseIf value = ModMain.DocLoadType.DocumentManager Then
                SetToolbarVisibility(True)
            End If
        End Set
    End Property


    Private _RTFZoomIncrement As Single = 0.05
    Private Property RTFZoomIncrement() As Single
        Get
            Return _RTFZoomIncrement
        End Get
        Set(ByVal value As Single)
            _RTFZoomIncrement = value
        End Set
    End Property


    Private _SSZoomIncrement As Single = 0.05
    Private Property SSZoomIncrement() As Single
        Get
            Return _SSZoomIncrement
        End Get
        Set(ByVal value As Single)
            _SSZoomIncrement = value
        End Set
    End Property

    Public Property FileID() As String
        Get
            Return _FileID
        End Get
        Set(ByVal value As String)
            _FileID = value
        End Set
    End Property


    Private Property UserID() As String
        Get
            Return _UserId
        End Get
        Set(ByVal Value As String)
            _UserId = Value
        End Set
    End Property

    Private Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(ByVal Value As String)
            _FileName = Value
        End Set
    End Property

    ''' <summary>
    ''' No backing field is kept; the value is pnlTop.Visible itself. Under WinForms rules the
    ''' getter therefore returns False while any parent of the panel is hidden, even after True was
    ''' set.
    ''' </summary>
    Public Property ShowCaption() As Boolean
        Get
            Return Me.pnlTop.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.pnlTop.Visible = value
        End Set
    End Property


    Private _DisableCheckOut As Boolean = False
    ''' <summary>
    ''' True hides the four checkout and check-in toolbar items across the RTF, spreadsheet, PDF and
    ''' CAD toolbars; False shows all four again.
    ''' </summary>
    Public Property DisableCheckOut() As Boolean
        Get
            Return _DisableCheckOut
        End Get
        Set(ByVal Value As Boolean)
            _DisableCheckOut = Value
            If Value = False Then
                tbRTFCheckOut.Visibility = BarItemVisibility.Always
                tbSSCheckout.Visibility = BarItemVisibility.Always
                tbPDFCheckout.Visibility = BarItemVisibility.Always
                tbCADChekIn.Visibility = BarItemVisibility.Always
            Else
                tbRTFCheckOut.Visibility = BarItemVisibility.Never
                tbSSCheckout.Visibility = BarItemVisibility.Never
                tbPDFCheckout.Visibility = BarItemVisibility.Never
                tbCADChekIn.Visibility = BarItemVisibility.Never
            End If
        End Set
    End Property

    ''' <summary>
    ''' Because the property is Localizable, the designer stores the caption in the form's
    ''' resources, and the text lives only in lblTitle.
    ''' </summary>
    <Localizable(True)>
    Property Caption() As String
        Get
            Return lblTitle.Text
        End Get
        Set(ByVal value As String)
            lblTitle.Text = value
        End Set
    End Property

    Private _ConString As String = ""

    ''' <summary>
    ''' Setting this property opens the connection at once. An empty string is stored, but
    ''' OpenConnection then does nothing, so any earlier connection stays open.
    ''' </summary>
    Public Property ConnectionString() As String
        Get
            Return _ConString
        End Get
        Set(ByVal value As String)
            _ConString = value
            OpenConnection(value)
        End Set
    End Property


    ''' <summary>
    ''' The zoom is the available width divided by the page width in pixels. For example, a 900 px
    ''' viewer gives 830 px after the 70 px margin; an 8.5 inch page (2550 document units at 1/300
    ''' inch) at 96 DPI is 816 px, so the zoom is 830 / 816, about 1.017. Only the first section's
    ''' page width is used.
    ''' </summary>
    Private Sub FitToWidthRTF()
        Try
            Dim newWidth = rtfViewer.Width - 70

            Dim SectionWidth As Single = DevExpress.Office.Utils.Units.DocumentsToPixelsF(rtfViewer.Document.Sections(0).Page.Width, rtfViewer.DpiX)

            rtfViewer.Views.PrintLayoutView.ZoomFactor = newWidth / SectionWidth

        Catch ex As Exception
            ModMain.WriteLogError(LogLocation.OCLX, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each call finds the next match after the previous one. An empty search text returns before
    ''' any state changes.
    ''' </summary>
    Private Sub SearchRTFWord(ByVal strText As String, Optional blnShowMessage As Boolean = True)
        Try
            If strText = "" Then Exit Sub

            ' A new search term restarts from the whole document. A repeated term keeps the
            ' narrowed range left by the last hit.
            If Me.LastRTFString <> strText Then
                'apply the search range only whene the search text changes
                Me.SearchRTFRange = Me.rtfViewer.Document.Range
            End If

            Dim SearchResult As DevExpress.XtraRichEdit.API.Native.ISearchResult = rtfViewer.Document.StartSearch(strText, DevExpress.XtraRichEdit.API.Native.SearchOptions.None, DevExpress.XtraRichEdit.API.Native.SearchDirection.Forward, Me.SearchRTFRange)


            SearchResult.FindNext()


            ' On a miss the range is reset to the whole document, so the next call with the same
            ' term wraps back to the start.
            If SearchResult.CurrentResult Is Nothing Then
                If blnShowMessage Then
                    XtraMessageBox.Show(My.Resources.A1, strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                Me.SearchRTFRange = rtfViewer.Document.Range
            Else

                'mark that edit has been started
                Me.rtfViewer.BeginUpdate()
                'assig found searched text
                Me.rtfViewer.Document.CaretPosition = SearchResult.CurrentResult.End
                ' Scroll to the found text
                Me.rtfViewer.ScrollToCaret(0.07)
                'mark the text by selecting it
                Me.rtfViewer.Document.Selection = SearchResult.CurrentResult
                'mark that edit has been finished
                Me.rtfViewer.EndUpdate()
                'again set the search range for next search
                Me.SearchRTFRange = rtfViewer.Document.CreateRange(SearchResult.CurrentResult.End, rtfViewer.Document.Range.End.ToInt() - SearchResult.CurrentResult.End.ToInt())
                'if document index change we need to reset the search range
                Me.LastRTFString = strText

            End If

        Catch ex As Exception
            ModMain.WriteLogError(LogLocation.OCLX, ex)
        End Try
    End Sub
    ''' <summary>
    ''' The search box of the active viewer is filled so the user sees the term, then the search
    ''' runs with messages off, so a miss stays silent. NoPreview and DrawingPreview do nothing.
    ''' </summary>
    Private Sub HighlightSearchResult(ByVal strText As String, ByVal doctype As ModMain.ViewerType)
        Try

            Select Case doctype
                Case ModMain.ViewerType.RichText
                    tbRTFSearchText.EditValue = strText
                    SearchRTFWord(strText, False)

                Case ModMain.ViewerType.SpreadSheet
                    tbSSSearch1.EditValue = strText
                    SearchSpreadSheetWord(strText, False)

                Case ModMain.ViewerType.PDF
                    tbPDFSearch.EditValue = strText
                    SearchPDFWord(strText, False)

                Case ModMain.ViewerType.lLText
                    DvEmailViewer.SearchRTFWord(strText, False)
                Case ModMain.ViewerType.NoPreview
                Case ModMain.ViewerType.DrawingPreview

            End Select

        Catch ex As Exception
            ModMain.WriteLogError(LogLocation.OCLX, ex)
        End Try
    End Sub

    ''---- _________________________________----------
    ''---- Code related to the CAD viewer

    ''--- This function close all the cad file which is opened, it is used to close the file before opening any other file
    Private Sub CloseCADFile()

        Try
            ' The field is set to Nothing after disposal, so a second call does nothing; the
            ' viewer is then invalidated so it stops drawing the old image.
            If Not cadImageFld Is Nothing Then
                cadImageFld.Dispose()
                cadImageFld = Nothing
                CadViewerControl.InvalidateImage()
            End If

        Catch ex As Exception
            ModMain.WriteLogError(LogLocation.OCLX, ex)
        End Try
    End Sub

    Private Function GetSkinBackolor() As Color
        Try
            ' If the skin lookup throws for any reason, such as an unset look and feel or a
            ' missing skin element, Silver is used.
            Return PrintingSkins.GetSkin(Me.LookandFeel)(RichEditPrintingSkins.SkinControlBackground).Color.BackColor
        Catch
            Return Color.Silver
        End Try
    End Function

    Private Sub AlignCenterPageCounter()
        Try
            If Me.pnlPDF.Visible Then
                ' The counter takes half the width left after the five navigation items. For
                ' example, an 800 px control with 200 px of buttons gives (800 - 200) / 2 = 300
                ' px. It runs only while pnlPDF is visible, so SetVisibilityControl calls it after
                ' showing that panel.
                Me.tbPDFPageCounter.Width = (Me.Width - (Me.tbPDFFirst.Width + Me.tbPDFLast.Width + Me.tbPDFPrev.Width + Me.tbPDFNext.Width + tbstNoOfPage.Width)) / 2
            End If


        Catch ex As Exception
            ModMain.WriteLogError(LogLocation.OCLX, ex)
        End Try
    End Sub

    Private Sub AddHashTable(ByVal id As String, ByVal obj As Object)
        Try
            'close un serialized file streams excecpt current one
            For i As Short = htTabCollection.Keys.Count - 1 To 0 Step -1
                Dim key As String = htTabCollection.Keys(i).ToString
                CType(htTabCollection(key), clsFileStream).Dispose()
                RemoveHashTable(key)
            Next

            ' The loop above has emptied the table, so this check passes and obj becomes the only
            ' entry. If a disposal throws, the error is logged and obj is not added.
            If Not htTabCollection.ContainsKey(id) Then
                htTabCollection.Add(id, obj)
            End If
        Catch ex As Exception
            ModMain.WriteLogError(LogLocation.OCLX, ex)
        End Try
    End Sub
    Private Sub RemoveHashTable(ByVal id As String)
        Try
            ' A missing key is ignored, so removing twice does no harm.
            If htTabCollection.ContainsKey(id) Then
                htTabCollection.Remove(id)
            End If
        Catch ex As Exception
            ModMain.WriteLogError(LogLocation.OCLX, ex)
        End Try
    End Sub

    ''-----------------------------end Code related to CAD --------------------------

#Region "all related to the database operation"

    ''' <summary>
    ''' Any earlier connection is closed before a new clsSQLDBOperation replaces it in
    ''' mainMod.objDB, the shared object other methods query through.
    ''' </summary>
    Private Sub OpenConnection(ByVal ConnectionString As String)
        Try
            If ConnectionString <> "" Then
                CloseConnection()
                mainMod.objDB = New clsSQLDBOperation(ConnectionString)
            End If
        Catch ex As Exception
            ModMain.WriteLogError(LogLocation.OCLX, ex)
        End Try
    End Sub
    Private Sub CloseConnection()
        Try
            ' The object is set to Nothing after closing, so a repeated call does nothing.
            If Not mainMod.objDB Is Nothing Then
                mainMod.objDB.closeConnection()
                mainMod.objDB = Nothing
            End If
        Catch ex As Exception
            ModMain.WriteLogError(LogLocation.OCLX, ex)
        End Try
    End Sub

#End Region

#Region "All related to GDPicture Viewer"

    ''' <summary>
    ''' The previous image is freed first, then the stream is loaded as one image and shown as a
    ''' single page, because continuous mode is off. A zero handle means the load failed and is
    ''' reported as Aborted. Password prompts and silent mode are set so loading never raises a
    ''' dialog.
    ''' </summary>
    Private Function GDPImageFromFileStreamDicom(ByVal msFile As MemoryStream) As GdPictureStatus
        Try
            ReleaseGDPImage()
            m_main_Img = Me.oGdPictureImaging.CreateGdPictureImageFromStream(msFile)


            If m_main_Img <> 0 Then
                gdPDFViewer.PdfShowDialogForPassword = False
                gdPDFViewer.SilentMode = True
                gdPDFViewer.ContinuousViewMode = False
                ' The page mode can be updated from the parameter toolbar
                GDPImageFromFileStreamDicom = gdPDFViewer.DisplayFromGdPictureImage(m_main_Img)
            Else
                GDPImageFromFileStreamDicom = GdPictureStatus.Aborted
            End If

        Catch ex As Exception
            ModMain.WriteLogError(LogLocation.OCLX, ex)
            GDPImageFromFileStreamDicom = GdPictureStatus.Aborted
        End Try
    End Function

    ''' <summary>
    ''' This does the same as GDPImageFromFileStreamDicom but loads from a path, freeing the
    ''' previous handle first and returning Aborted on a zero handle.
    ''' </summary>
    Private Function GDPImageFromFileDicom(ByVal strFileName As String) As GdPictureStatus
        Try
            ReleaseGDPImage()
            m_main_Img = Me.oGdPictureImaging.CreateGdPictureImageFromFile(strFileName)

            If m_main_Img <> 0 Then
                gdPDFViewer.PdfShowDialogForPassword = False
                gdPDFViewer.SilentMode = True
                gdPDFViewer.ContinuousViewMode = False
                ' The page mode can be updated from the parameter toolbar
                GDPImageFromFileDicom = gdPDFViewer.DisplayFromGdPictureImage(m_main_Img)
            Else
                GDPImageFromFileDicom = GdPictureStatus.Aborted
            End If

        Catch ex As Exception
            ModMain.WriteLogError(LogLocation.OCLX, ex)
            GDPImageFromFileDicom = GdPictureStatus.Aborted
        End Try
    End Function

    ''' <summary>
    ''' The stream is displayed directly in continuous mode without creating an image handle, so
    ''' m_main_Img is neither released nor set here. Any regions left from an earlier document are
    ''' removed after loading.
    ''' </summary>
    Private Function GDPImageFromFileStream(ByVal msFile As MemoryStream) As GdPictureStatus
        Try
            gdPDFViewer.PdfShowDialogForPassword = False
            gdPDFViewer.SilentMode = True
            gdPDFViewer.ContinuousViewMode = True

            Dim oStatus As GdPictureStatus = gdPDFViewer.DisplayFromStream(msFile)

            gdPDFViewer.RemoveAllRegions()
            gdPDFViewer.Refresh()

            Return oStatus

        Catch ex As Exception
            ModMain.WriteLogError(LogLocation.OCLX, ex)
            Return GdPictureStatus.Aborted
        End Try
    End Function
    ''--- Open the file in gdPDF Viewer
    Private Function GDPImageFromFile(ByVal strFileName As String) As GdPictureStatus
        Dim oPDFDocument As GdPicturePDF
        Try
            ' Extensions the GdPicture viewer cannot open skip loading; the viewer is cleared and
            ' the handle is set to 0.
            If CanOpenbyGDPictureViewer(IO.Path.GetExtension(strFileName)) = True Then
                ReleaseGDPImage()


                gdPDFViewer.PdfShowDialogForPassword = False
                gdPDFViewer.SilentMode = True
                gdPDFViewer.ContinuousViewMode = True


                m_main_Img = Me.oGdPictureImaging.CreateGdPictureImageFromFile(strFileName)

                ' A nonzero handle means GdPicture read the file as an image, so the viewer
                ' displays the file itself while the handle stays in m_main_Img for
                ' ReleaseGDPImage to free.
                If m_main_Img <> 0 Then
                    gdPDFViewer.Clear()
                    gdPDFViewer.DisplayFromFile(strFileName)

                ElseIf strFileName.ToUpper(ModMain.Cl_En).EndsWith("PDF") Then 'TFS file with no extension
                    oPDFDocument = New GdPicturePDF()
                    oPDFDocument.SetLicenseNumber("YOUR-GDPICTURE-LICENSE-KEY")
                    gdPDFViewer.Clear()
                    gdPDFViewer.DisplayFromFile(strFileName)
                    If oPDFDocument.LoadFromFile(strFileName, False) = GdPictureStatus.OK Then
                        m_main_Img = oPDFDocument.RenderPageToGdPictureImage(200, True)
                        oPDFDocument.CloseDocument()
                    Else
                        m_main_Img = 0
                    End If
                Else
                    gdPDFViewer.Clear()
                End If


            Else
                ReleaseGDPImage()
                gdPDFViewer.Clear()
                m_main_Img = 0
            End If
        Catch ex As Exception
            ModMain.WriteLogError(LogLocation.OCLX, ex)
            ' Only the exception path sets a status. Every other path returns the enum's default
            ' zero value, whatever the viewer showed.
            Return GdPictureStatus.Aborted
        Finally
            oPDFDocument = Nothing
        End Try

    End Function

    Public Sub ReleaseGDPImage()
        Try
            ' With a zero handle nothing is released or cleared, so calling this when no image is
            ' loaded does nothing.
            If m_main_Img <> 0 Then
                '    'Release the GdPicture image
                oGdPictureImaging.ReleaseGdPictureImage(m_main_Img)

                gdPDFViewer.CloseDocument()
                gdPDFViewer.Clear()
                ' The handle is zeroed and m_ww and m_wl are reset, so a later call cannot release
                ' the same handle twice.
                m_main_Img = 0 'reset image count
                m_ww = 0
                m_wl = 0


                'Turn off all timers code
                m_timer.Stop()
            End If
        Catch ex As Exception
            ' Errors here go to WriteLog instead of WriteLogError, and a message box is shown only
            ' when show_error is set.
            ModMain.WriteLog(ex.ToString)
            If show_error Then
                'preview document is not set as blank when Drawing (aka CAD) document is Previewing 
                'this error occured when we try to navigate document after viewing the CAD file
                MsgBox(ex.ToString)
            End If

        End Try
    End Sub
#End Region
    Private Function IsFileFolderExist(ByVal strFileID As String) As Boolean
        Try
            ' Single quotes are doubled so the id stays one SQL string literal; for example,
            ' O'Brien is sent as 'O''Brien'. Only a scalar result of "T" counts as existing. Any
            ' failure, including a closed or unset connection, returns False.
            If mainMod.objDB.cmdExecuteScalar("SELECT DBO.ISFILEFOLDEREXIST('" & Replace(strFileID, "'", "''") & "')", False) = "T" Then
                Return True
            Else
                Return False
            End If

        Catch ex As Exception
            ModMain.WriteLogError(LogLocation.OCLX, ex)
            Return False
        End Try
    End Function

#Region "Set hide show"

    Private Sub SetVisibilityControl(ByVal doctype As ModMain.ViewerType)
        Try

            ' Each listed type leaves exactly one panel visible and enabled and hides and disables
            ' the other five. Types not listed leave every panel as it was.
            Select Case doctype
                Case ModMain.ViewerType.RichText
                    Me.pnlRTF.Visible = True
                    Me.pnlSheet.Visible = False
                    Me.pnlPDF.Visible = False
                    Me.pnlNoPrev.Visible = False
                    Me.pnlEmail.Visible = False
                    Me.pnlDrawing.Visible = False

                    Me.pnlNoPrev.Enabled = False
                    Me.pnlRTF.Enabled = True
                    Me.pnlSheet.Enabled = False
                    Me.pnlPDF.Enabled = False
                    Me.pnlEmail.Enabled = False
                    Me.pnlDrawing.Enabled = False

                Case ModMain.ViewerType.SpreadSheet
                    Me.pnlRTF.Visible = False
                    Me.pnlSheet.Visible = True
                    Me.pnlPDF.Visible = False
                    Me.pnlNoPrev.Visible = False
                    Me.pnlEmail.Visible = False
                    Me.pnlDrawing.Visible = False

                    Me.pnlNoPrev.Enabled = False
                    Me.pnlRTF.Enabled = False
                    Me.pnlSheet.Enabled = True
                    Me.pnlPDF.Enabled = False
                    Me.pnlEmail.Enabled = False
                    Me.pnlDrawing.Enabled = False

                Case ModMain.ViewerType.PDF
                    Me.pnlRTF.Visible = False
                    Me.pnlSheet.Visible = False
                    Me.pnlPDF.Visible = True
                    Me.pnlNoPrev.Visible = False
                    Me.pnlEmail.Visible = False
                    Me.pnlDrawing.Visible = False

                    Me.pnlNoPrev.Enabled = False
                    Me.pnlRTF.Enabled = False
                    Me.pnlSheet.Enabled = False
                    Me.pnlPDF.Enabled = True
                    Me.pnlEmail.Enabled = False
                    Me.pnlDrawing.Enabled = False
                    Me.AlignCenterPageCounter()
                Case ModMain.ViewerType.lLText
                    Me.pnlNoPrev.Enabled = False
                    Me.pnlRTF.Enabled = False
                    Me.pnlSheet.Enabled = False
                    Me.pnlPDF.Enabled = False
                    Me.pnlEmail.Enabled = True
                    Me.pnlDrawing.Visible = False

                    Me.pnlNoPrev.Visible = False
                    Me.pnlRTF.Visible = False
                    Me.pnlSheet.Visible = False
                    Me.pnlPDF.Visible = False
                    Me.pnlEmail.Visible = True
                    Me.pnlDrawing.Enabled = False

                Case ModMain.ViewerType.DrawingPreview
                    Me.pnlNoPrev.Visible = False
                    Me.pnlRTF.Visible = False
                    Me.pnlSheet.Visible = False
                    Me.pnlPDF.Visible = False
                    Me.pnlEmail.Visible = False
                    Me.pnlDrawing.Visible = True

                    Me.pnlNoPrev.Enabled = False
                    Me.pnlRTF.Enabled = False
                    Me.pnlSheet.Enabled = False
                    Me.pnlPDF.Enabled = False
                    Me.pnlEmail.Enabled = False
                    Me.pnlDrawing.Enabled = True

                Case ModMain.ViewerType.NoPreview
                    Me.pnlNoPrev.Visible = True
                    Me.pnlRTF.Visible = False
                    Me.pnlSheet.Visible = False
                    Me.pnlPDF.Visible = False
                    Me.pnlEmail.Visible = False
                    Me.pnlDrawing.Visible = False

                    Me.pnlNoPrev.Enabled = True
                    Me.pnlRTF.Enabled = False
                    Me.pnlSheet.Enabled = False
                    Me.pnlPDF.Enabled = False
                    Me.pnlEmail.Enabled = False
                    Me.pnlDrawing.Enabled = False
            End Select
        Catch ex As Exception
            ModMain.WriteLogError(LogLocation.OCLX, ex)
        End Try
    End Sub
#End Region

End Class
