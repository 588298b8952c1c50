' Hosts a DevExpress rich-text editor inside a user control that loads a stored file, lets the
' user edit it, and hands the result back to the host through the DocumentSave event rather than
' writing it itself. The host calls CreateNewDocument or LoadDocument. Each sets DocMode, FileName
' and the ribbon buttons, and loading also picks DocumentFormat from the extension and starts the
' autosave timer. Check-in, save, autosave and undo check-out each build a DocumentSaveArg, and
' all but undo check-out serialize the editor into a fresh MemoryStream in that same
' DocumentFormat. Setting ConnectionString replaces the objDB connection.
Imports DevExpress.XtraRichEdit.Services
Imports DevExpress.XtraRichEdit.API.Native
Imports GalbeRio

Partial Public Class dvEditRTF
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised for check-in, save, autosave and undo check-out. The stream in the argument is
    ''' disposed as soon as RaiseEvent returns, so handlers must read or copy it synchronously.
    ''' </summary>
    Public Event DocumentSave As DocumentSaveEventHandler
    ''' <summary>
    ''' Holds the format of the last successful load, or OpenXml after CreateNewDocument. Every save
    ''' path serializes with it, so a file goes back in the format it came in.
    ''' </summary>
    Private DocumentFormat As DevExpress.XtraRichEdit.DocumentFormat
    Private _ConString As String = ""
    Private _UserId As String
    Private _FileName As String
    Private _FileID As String
    Private _LookandFeel As DevExpress.LookAndFeel.UserLookAndFeel
    ''' <summary>
    ''' Starts in edit mode; CreateNewDocument and LoadDocument overwrite it before the ribbon
    ''' buttons are set.
    ''' </summary>
    Private _DocMode As DocumentMode = DocumentMode.EditDocument
    Private _AutoSaveInterval As TimeSpan = New TimeSpan(0, 1, 0)
    Private _EnableAutoSave As Boolean = False

    Private components As System.ComponentModel.IContainer

    Friend WithEvents rtfViewer As DevExpress.XtraRichEdit.RichEditControl
    Friend WithEvents RibbonControl1 As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents HomeRibbonPage1 As DevExpress.XtraRichEdit.UI.HomeRibbonPage
    Friend WithEvents FileCheckInItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents FileundoCheckOut As DevExpress.XtraBars.BarButtonItem

    ''' <summary>
    ''' Changing this while autosave runs has no effect until EnableAutoSave is assigned again,
    ''' since only that setter copies it into Timer1.Interval.
    ''' </summary>
    Public Property AutoSaveInterval As TimeSpan
        Get
            Return _AutoSaveInterval
        End Get
        Set(value As TimeSpan)
            _AutoSaveInterval = value
        End Set
    End Property

    Public Property DocMode As DocumentMode
        Get
            Return _DocMode
        End Get
        Set(value As DocumentMode)
            _DocMode = value
        End Set
    End Property

    Public Property EnableAutoSave As Boolean
        Get
            Return _EnableAutoSave
        End Get
        Set(value As Boolean)
            _EnableAutoSave = value
            If _EnableAutoSave Then
                Timer1.Enabled = True
                ' The default one minute gives 60000. The interval must be at least one
                ' millisecond and fit an Int32. Zero or less is rejected by the Timer, and a
                ' larger value overflows CInt, so the setter throws in either case.
                Timer1.Interval = CInt(AutoSaveInterval.TotalMilliseconds)
                Timer1.Start()
            Else
                Timer1.Enabled = False
                Timer1.Interval = CInt(AutoSaveInterval.TotalMilliseconds)
                Timer1.Stop()
            End If
        End Set
    End Property

    Public Property FileID As String
        Get
            Return _FileID
        End Get

        Set(value As String)
            _FileID = value
        End Set
    End Property

    Private Property UserID() As String
        Get
            Return _UserId
        End Get
        Set(ByVal value As String)
            _UserId = value
        End Set
    End Property

    Public Property FileName As String
        Get
            Return _FileName
        End Get
        Set(value As String)
            _FileName = value
        End Set
    End Property

    Public Property LookandFeel() As DevExpress.LookAndFeel.UserLookAndFeel
        Get
            Return _LookandFeel
        End Get
        Set(ByVal value As DevExpress.LookAndFeel.UserLookAndFeel)
            _LookandFeel = value
            ' Assigning into UserLookAndFeel.Default changes the skin for the whole application,
            ' not just this control.
            DevExpress.LookAndFeel.UserLookAndFeel.Default.Assign(value)
        End Set
    End Property

    Public Property ConnectionString As String
        Get
            Return _ConString
        End Get
        Set(value As String)
            _ConString = value
            ' Every assignment reopens the connection. An empty string is stored but leaves any
            ' existing connection open.
            OpenConnection(value)
        End Set
    End Property


    ''' <summary>
    ''' Closes the previous objDB before creating a new one, so only one is held. Failures are
    ''' logged, not thrown. If the close succeeds and the constructor fails, objDB stays Nothing.
    ''' </summary>
    Private Sub OpenConnection(ConnectionString As String)
        Try
            If ConnectionString <> "" Then
                CloseConnection()
                objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            End If

        Catch ex As Exception
            WriteLogError(LogLocation.File, ex)
        End Try
    End Sub

    Private Sub CloseConnection()
        Try
            If Not IsNothing(objDB) Then
                objDB.closeConnection()
                ' Setting objDB to Nothing makes a second call do nothing.
                objDB = Nothing
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.File, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the editor content in DocumentFormat as a stream positioned at 0, and the caller
    ''' owns and disposes it. If saving throws, the error is logged and the function returns
    ''' Nothing.
    ''' </summary>
    Public Function EditedFileMemoryStream() As IO.MemoryStream
        Try
            Dim vMS As System.IO.MemoryStream = New System.IO.MemoryStream()
            rtfViewer.SaveDocument(vMS, DocumentFormat)
            ' Rewinds so a reader starts at the first byte instead of at the end where
            ' SaveDocument left the position.
            vMS.Seek(0, IO.SeekOrigin.Begin)
            Return vMS

        Catch ex As Exception
            WriteLogError(LogLocation.File, ex)

        End Try
    End Function

    ''' <summary>
    ''' Wraps rather than replaces. The current factory is fetched before removal and passed to the
    ''' custom one so it can fall back on it. If no factory is registered, the control is left
    ''' unchanged.
    ''' </summary>
    Private Sub ReplaceRichEditCommandFactoryService(control As DevExpress.XtraRichEdit.RichEditControl)

        Dim currentService As IRichEditCommandFactoryService = control.GetService(Of IRichEditCommandFactoryService)()
        If currentService IsNot Nothing Then

            control.RemoveService(GetType(IRichEditCommandFactoryService))
            control.AddService(GetType(IRichEditCommandFactoryService), New CustomCommand.CustomRichEditCommandFactoryService(control, currentService))
        End If
    End Sub
    ''' <summary>
    ''' InitializeComponent must run first because it creates rtfViewer and the ribbon that the next
    ''' two lines use.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ReplaceRichEditCommandFactoryService(rtfViewer)
        RibbonControl1.SelectedPage = HomeRibbonPage1
    End Sub

    ''' <summary>
    ''' Check-in and undo check-out are hidden for a new document and shown otherwise. New and Open
    ''' are hidden so content only enters through CreateNewDocument or LoadDocument, while Save and
    ''' SaveAs keep their default state.
    ''' </summary>
    Public Sub EnableDisableButton()
        Try
            If DocMode = DocumentMode.NewDocument Then

                FileCheckInItem1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
                FileundoCheckOut.Visibility = DevExpress.XtraBars.BarItemVisibility.Never

            Else
                FileCheckInItem1.Visibility = DevExpress.XtraBars.BarItemVisibility.Always
                FileundoCheckOut.Visibility = DevExpress.XtraBars.BarItemVisibility.Always

            End If

            rtfViewer.Options.Behavior.CreateNew = DevExpress.XtraRichEdit.DocumentCapability.Hidden

            rtfViewer.Options.Behavior.Open = DevExpress.XtraRichEdit.DocumentCapability.Hidden
            rtfViewer.Options.Behavior.SaveAs = DevExpress.XtraRichEdit.DocumentCapability.Default
            rtfViewer.Options.Behavior.Save = DevExpress.XtraRichEdit.DocumentCapability.Default
        Catch ex As Exception
            WriteLogError(LogLocation.File, ex)
        End Try
    End Sub
    Public Sub CreateNewDocument(FileName As String)
        Try
            ' DocMode is set before EnableDisableButton reads it. Autosave is switched off, and
            ' the format becomes OpenXml, so the first Save yields DOCX content whatever the
            ' name's extension.
            DocMode = DocumentMode.NewDocument
            Me.FileName = FileName
            EnableDisableButton()
            rtfViewer.CreateNewDocument(True)
            EnableAutoSave = False
            DocumentFormat = DevExpress.XtraRichEdit.DocumentFormat.OpenXml

        Catch ex As Exception
            WriteLogError(LogLocation.File, ex)
        End Try
    End Sub
    Public Sub LoadDocument(FileID As String, FileName As String)
        Try
            ' The file stream is built from FileID before any state changes. Autosave is turned
            ' off before the editor is touched, so no tick serializes a half-loaded document.
            Dim fs As New clsFileStream(FileID)
            EnableAutoSave = False
            Me.FileID = FileID
            Me.FileName = FileName
            DocMode = DocumentMode.EditDocument
            EnableDisableButton()
            ' Suppresses repainting while content is replaced. The Finally below guarantees
            ' EndUpdate runs even on Exit Sub or a load exception.
            rtfViewer.BeginUpdate()
            Try
            ' GetExtension keeps the dot and ToUpper makes the match case-insensitive, so
            ' "notes.Docx" matches ".DOCX". The format chosen here is reused by every later save,
            ' so the file is written back in the format it was read from. An extension not listed
            ' loads nothing, clears the editor, leaves DocumentFormat as it was and leaves autosave off.
            Select Case IO.Path.GetExtension(FileName).ToUpper(Cl_En)
                Case ".RTF"
                    rtfViewer.LoadDocument(fs.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Rtf)
                    DocumentFormat = DevExpress.XtraRichEdit.DocumentFormat.Rtf

                Case ".DOC"
                    rtfViewer.LoadDocument(fs.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Doc)
                    DocumentFormat = DevExpress.XtraRichEdit.DocumentFormat.Doc

                Case ".DOCX"
                    rtfViewer.LoadDocument(fs.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.OpenXml)
                    DocumentFormat = DevExpress.XtraRichEdit.DocumentFormat.OpenXml

                Case ".MHT"
                    rtfViewer.LoadDocument(fs.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Mht)
                    DocumentFormat = DevExpress.XtraRichEdit.DocumentFormat.Mht

                Case ".HTML", ".HTM"
                    rtfViewer.LoadDocument(fs.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.Html)
                    DocumentFormat = DevExpress.XtraRichEdit.DocumentFormat.Html

                Case ".ODT"
                    rtfViewer.LoadDocument(fs.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.OpenDocument)
                    DocumentFormat = DevExpress.XtraRichEdit.DocumentFormat.OpenDocument

                Case ".EPUB"
                    rtfViewer.LoadDocument(fs.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.ePub)
                    DocumentFormat = DevExpress.XtraRichEdit.DocumentFormat.ePub

                Case ".TXT", ".LOG", ".INI", ".SQL", ".CONFIG", ".XML"
                    rtfViewer.LoadDocument(fs.FileMemoryStream, DevExpress.XtraRichEdit.DocumentFormat.PlainText)
                    DocumentFormat = DevExpress.XtraRichEdit.DocumentFormat.PlainText

                Case Else
                    rtfViewer.CreateNewDocument(False)
                    Exit Sub
            End Select

            Finally
                rtfViewer.EndUpdate()
            End Try
            ' Reached only after a recognized format loads and EndUpdate has run. It switches the
            ' timer off and on, so the first autosave comes one full interval after the load.
            EnableAutoSave = True
        Catch ex As Exception
            WriteLogError(LogLocation.File, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Always reports IsNewDocument False, matching the button being hidden for new documents.
    ''' </summary>
    Private Sub FileCheckInItem1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles FileCheckInItem1.ItemClick
        Try
            Dim oArg As New DocumentSaveArg
            oArg.FileID = FileID
            oArg.FileName = FileName
            oArg.SaveType = SaveType.CheckIn
            oArg.IsNewDocument = False
            Dim vMS As System.IO.MemoryStream = New System.IO.MemoryStream()
            rtfViewer.SaveDocument(vMS, DocumentFormat)
            vMS.Seek(0, IO.SeekOrigin.Begin)
            oArg.fStream = vMS
            RaiseEvent DocumentSave(oArg)
            ' Disposed right after the event, so a handler that keeps fStream for later use would
            ' find it closed.
            vMS.Dispose()
        Catch ex As Exception
            WriteLogError(LogLocation.File, ex)
        End Try

    End Sub

    ''' <summary>
    ''' This is the only content-carrying path whose IsNewDocument follows DocMode: True for a
    ''' document from CreateNewDocument, False for one from LoadDocument.
    ''' </summary>
    Private Sub FileSaveItem1_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles FileSaveItem1.ItemClick
        Try
            Dim oArg As New DocumentSaveArg
            oArg.FileID = FileID
            oArg.FileName = FileName
            If DocMode = DocumentMode.NewDocument Then
                oArg.IsNewDocument = True
            ElseIf DocMode = DocumentMode.EditDocument Then
                oArg.IsNewDocument = False
            End If
            oArg.SaveType = SaveType.Save
            Dim vMS As System.IO.MemoryStream = New System.IO.MemoryStream()
            rtfViewer.SaveDocument(vMS, DocumentFormat)
            vMS.Seek(0, IO.SeekOrigin.Begin)
            oArg.fStream = vMS
            RaiseEvent DocumentSave(oArg)
            vMS.Dispose()
        Catch ex As Exception
            WriteLogError(LogLocation.File, ex)
        End Try

    End Sub


    ''' <summary>
    ''' LoadDocument is the only method here that turns autosave on, and each tick reports
    ''' IsNewDocument False. The content is serialized in DocumentFormat like a manual save.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            Dim oArg As New DocumentSaveArg

            oArg.FileID = FileID
            oArg.FileName = FileName
            oArg.SaveType = SaveType.AutoSave
            oArg.IsNewDocument = False
            Dim vMS As System.IO.MemoryStream = New System.IO.MemoryStream()
            rtfViewer.SaveDocument(vMS, DocumentFormat)
            vMS.Seek(0, IO.SeekOrigin.Begin)
            oArg.fStream = vMS
            RaiseEvent DocumentSave(oArg)
            vMS.Dispose()
        Catch ex As Exception
            WriteLogError(LogLocation.File, ex)
        End Try

    End Sub

    Private Sub FileundoCheckOut_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles FileundoCheckOut.ItemClick
        Try
            Dim oArg As New DocumentSaveArg
            oArg.FileID = FileID
            oArg.FileName = FileName
            If DocMode = DocumentMode.NewDocument Then
                oArg.IsNewDocument = True
            ElseIf DocMode = DocumentMode.EditDocument Then
                oArg.IsNewDocument = False
            End If
            oArg.SaveType = SaveType.UndoCheckOut
            ' No content is serialized for this request, so UndoCheckOut handlers must not read
            ' fStream.
            oArg.fStream = Nothing
            RaiseEvent DocumentSave(oArg)
        Catch ex As Exception
            WriteLogError(LogLocation.File, ex)
        End Try

    End Sub


    Private Sub rtfViewer_InvalidFormatException(sender As Object, e As DevExpress.XtraRichEdit.RichEditInvalidFormatExceptionEventArgs)

    End Sub

    Private Sub rtfViewer_UnhandledException(sender As Object, e As DevExpress.XtraRichEdit.RichEditUnhandledExceptionEventArgs)

    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs in Finally so base disposal happens even if disposing the component list
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
