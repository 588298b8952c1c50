' Hosts a spreadsheet editor that loads a workbook by file identifier, lets the user edit it, and
' hands every result back to the host through the DocumentSave event instead of writing files
' itself. LoadDocument or CreateNewDocument sets the mode, the ribbon buttons and DocumentFormat.
' Every later save serializes the current workbook in that same format into a MemoryStream rewound
' to the start. Check-in, Save and the autosave timer differ only in the SaveType and
' IsNewDocument they report, while Undo checkout raises the event with no stream. Most methods log
' errors and swallow them, so callers see no exception.
Imports System.IO
Imports DevExpress.XtraBars
Imports DevExpress.XtraSpreadsheet.Commands
Imports DevExpress.Spreadsheet
Imports GalbeRio.ModMain
Imports dvEditSpreadSheet.CustomCommand
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraSpreadsheet.Services
Imports DevExpress.XtraSpreadsheet.Services.Implementation
Imports DevExpress.LookAndFeel

Partial Public Class dvEditSpreadSheet
    Inherits System.Windows.Forms.UserControl

    Public Event DocumentSave As DocumentSaveEventHandler
    ''' <summary>
    ''' Format used for every save. LoadDocument sets it from the file extension and
    ''' CreateNewDocument sets it to OpenXml, so a workbook loaded from .xls is saved back as Xls.
    ''' </summary>
    Dim DocumentFormat As DevExpress.Spreadsheet.DocumentFormat

    Private _ConString As String = ""
    Private _UserId As String
    Private _FileName As String
    Private _FileID As String
    Private _LookandFeel As DevExpress.LookAndFeel.UserLookAndFeel
    Private _DocMode As DocumentMode = DocumentMode.EditDocument

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents xlsViewer As DevExpress.XtraSpreadsheet.SpreadsheetControl
    Friend WithEvents RibbonControl1 As DevExpress.XtraBars.Ribbon.RibbonControl
    Friend WithEvents HomeRibbonPage1 As DevExpress.XtraSpreadsheet.UI.HomeRibbonPage
    Friend WithEvents FileCheckInItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents FileUndoCheckout As DevExpress.XtraBars.BarButtonItem

    ''' <summary>
    ''' Read only when EnableAutoSave is assigned. The one-minute default gives a Timer interval of
    ''' 60000 ms, and a later change has no effect until EnableAutoSave is set again. CInt throws
    ''' OverflowException for spans above about 24.8 days.
    ''' </summary>
    Public Property AutoSaveInterval As TimeSpan = New System.TimeSpan(0, 1, 0)
    Public Property DocMode As DocumentMode
        Get
            Return _DocMode
        End Get
        Set(value As DocumentMode)
            _DocMode = value
        End Set
    End Property


    Private _EnableAutoSave As Boolean = False
    ''' <summary>
    ''' Setting this starts or stops Timer1, whose Tick raises an AutoSave DocumentSave.
    ''' LoadDocument turns it off while loading, and CreateNewDocument keeps it off.
    ''' </summary>
    Public Property EnableAutoSave As Boolean
        Get
            Return _EnableAutoSave
        End Get
        Set(value As Boolean)
            _EnableAutoSave = value
            If _EnableAutoSave Then
                Timer1.Enabled = True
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

    Private Property UserID As String
        Get
            Return _UserId
        End Get
        Set(value As String)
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
    Public Property LookandFeel As DevExpress.LookAndFeel.UserLookAndFeel
        Get
            Return _LookandFeel
        End Get
        Set(value As DevExpress.LookAndFeel.UserLookAndFeel)
            _LookandFeel = value
            ' Assign copies the settings into the application-wide default look and feel, so every
            ' DevExpress control using the default changes too, not only this one.
            DevExpress.LookAndFeel.UserLookAndFeel.Default.Assign(value)
        End Set
    End Property

    Public Property ConnectionString As String
        Get
            Return _ConString
        End Get
        Set(value As String)
            _ConString = value
            ' Assigning a non-empty string replaces any open connection at once, while an empty
            ' string leaves the current one as it is.
            OpenConnection(value)
        End Set
    End Property

    ''' <summary>
    ''' The previous objDB is closed and released before the new one is made, so only one is held at
    ''' a time. If construction fails, the error is logged and objDB stays Nothing.
    ''' </summary>
    Private Sub OpenConnection(ByVal ConnectionString As String)
        Try
            If ConnectionString <> "" Then
                CloseConnection()
                objDB = New DBOperation.clsSQLDBOperation(ConnectionString)
            End If
        Catch ex As Exception
            WriteLogError(ex)
        End Try
    End Sub

    Private Sub CloseConnection()
        Try
            If objDB IsNot Nothing Then
                objDB.closeConnection()
                objDB = Nothing
            End If
        Catch ex As Exception
            WriteLogError(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Returns the workbook serialized in DocumentFormat, rewound so it can be read directly, and
    ''' the caller owns and disposes it. On any error the exception is logged and Nothing is
    ''' returned.
    ''' </summary>
    Public Function EditedFileMemoryStream() As MemoryStream
        Try
            Dim fStream As New MemoryStream()
            xlsViewer.SaveDocument(fStream, DocumentFormat)
            fStream.Seek(0, SeekOrigin.Begin)
            Return fStream
        Catch ex As Exception
            WriteLogError(ex)
        End Try
        Return Nothing
    End Function

    Public Sub New()

        InitializeComponent()

        ' Must follow InitializeComponent, because xlsViewer only exists after it.
        ReplaceSpreadsheetCommandFactoryService(xlsViewer)

        RibbonControl1.SelectedPage = HomeRibbonPage1

    End Sub
    ''' <summary>
    ''' Swaps the control's command factory for CustomSpreadsheetCommandFactoryService and hands it
    ''' the original factory. If no factory is registered, nothing changes. DirectCast throws if the
    ''' registered one is not a SpreadsheetCommandFactoryService.
    ''' </summary>
    Private Sub ReplaceSpreadsheetCommandFactoryService(ByVal control As SpreadsheetControl)
        Dim service As ISpreadsheetCommandFactoryService
        service = control.GetService(Of ISpreadsheetCommandFactoryService)()
        If service IsNot Nothing Then
            control.RemoveService(GetType(ISpreadsheetCommandFactoryService))
            control.AddService(GetType(ISpreadsheetCommandFactoryService), New CustomSpreadsheetCommandFactoryService(control, DirectCast(service, SpreadsheetCommandFactoryService)))
        End If
    End Sub

    Public Sub EnableDisableButton()
        Try
            ' Check-in and Undo checkout only apply to an existing file, so they are hidden for a
            ' new document.
            If DocMode = DocumentMode.NewDocument Then
                FileCheckInItem1.Visibility = BarItemVisibility.Never
                FileUndoCheckout.Visibility = BarItemVisibility.Never
            Else
                FileCheckInItem1.Visibility = BarItemVisibility.Always
                FileUndoCheckout.Visibility = BarItemVisibility.Always
            End If

            ' New and Open are hidden so the user cannot swap out the workbook tied to FileID,
            ' while Save and Save As keep their default state.
            xlsViewer.Options.Behavior.CreateNew = DocumentCapability.Hidden
            xlsViewer.Options.Behavior.Open = DocumentCapability.Hidden
            xlsViewer.Options.Behavior.SaveAs = DocumentCapability.Default
            xlsViewer.Options.Behavior.Save = DocumentCapability.Default
        Catch ex As Exception
            WriteLogError(ex)
        End Try
    End Sub

    Public Sub CreateNewDocument(FileName As String)
        Try
            DocMode = DocumentMode.NewDocument
            Me.FileName = FileName
            EnableDisableButton()
            ' FileID is not changed here, so the Save button later reports OpenXml content with
            ' IsNewDocument True and whatever FileID the control already held.
            xlsViewer.CreateNewDocument()
            EnableAutoSave = False
            DocumentFormat = DocumentFormat.OpenXml
        Catch ex As Exception
            WriteLogError(ex)
        End Try
    End Sub

    Public Sub LoadDocument(ByVal FileID As String, ByVal FileName As String)
        Try
            Dim fStream As New clsFileStream(FileID)
            ' Autosave stops first so the timer cannot save a half-loaded workbook under the new
            ' FileID.
            EnableAutoSave = False
            Me.FileID = FileID
            Me.FileName = FileName
            DocMode = DocumentMode.EditDocument
            EnableDisableButton()
            xlsViewer.BeginUpdate()
            Try
            ' The extension is compared in upper case, so ".xlsx" and ".XLSX" match alike. Any
            ' other extension loads nothing, clears the sheet, leaves DocumentFormat at its previous
            ' value and leaves autosave off.
            Select Case IO.Path.GetExtension(FileName).ToUpper(Cl_En)
                Case ".XLS"
                    ' Example: "Budget.xls" gives ".XLS", so the content is read as Xls and every
                    ' later save writes Xls as well.
                    xlsViewer.LoadDocument(fStream.FileMemoryStream, DocumentFormat.Xls)
                    DocumentFormat = DocumentFormat.Xls
                Case ".XLSX"
                    xlsViewer.LoadDocument(fStream.FileMemoryStream, DocumentFormat.OpenXml)
                    DocumentFormat = DocumentFormat.OpenXml
                Case ".XLSM"
                    xlsViewer.LoadDocument(fStream.FileMemoryStream, DocumentFormat.Xlsm)
                    DocumentFormat = DocumentFormat.Xlsm
                Case ".CSV"
                    xlsViewer.LoadDocument(fStream.FileMemoryStream, DocumentFormat.Csv)
                    DocumentFormat = DocumentFormat.Csv
                Case Else
                    xlsViewer.CreateNewDocument()
                    Exit Sub
            End Select

            Finally
                ' Runs even when Case Else leaves through Exit Sub or a load throws, so the viewer
                ' does not stay in update mode.
                xlsViewer.EndUpdate()
            End Try
            ' Reached only after a supported extension loaded without error, so LoadDocument turns
            ' autosave on only for documents it actually opened.
            EnableAutoSave = True
        Catch ex As Exception
            WriteLogError(ex)
        End Try
    End Sub

    Private Sub FileCheckInItem1_ItemClick(sender As Object, e As ItemClickEventArgs) Handles FileCheckInItem1.ItemClick
        Try
            ' Check-in always reports an existing document, because its button is hidden in
            ' NewDocument mode.
            Dim Callback As New DocumentSaveArg
            Callback.FileID = FileID
            Callback.FileName = FileName
            Callback.SaveType = SaveType.CheckIn
            Callback.IsNewDocument = False


            Dim fStream As New MemoryStream
            xlsViewer.SaveDocument(fStream, DocumentFormat)
            fStream.Seek(0, SeekOrigin.Begin)
            Callback.fStream = fStream

            ' The stream is disposed as soon as RaiseEvent returns, so handlers must read or copy
            ' fStream synchronously and not keep a reference to it.
            RaiseEvent DocumentSave(Callback)
            fStream.Dispose()
        Catch ex As Exception
            WriteLogError(ex)
        End Try
    End Sub

    Private Sub SpreadsheetCommandBarButtonItem3_ItemClick(sender As Object, e As ItemClickEventArgs) Handles SpreadsheetCommandBarButtonItem3.ItemClick
        Try
            Dim Callback As New DocumentSaveArg
            Callback.FileID = FileID
            Callback.FileName = FileName
            ' IsNewDocument follows DocMode, so the handler can tell a workbook from
            ' CreateNewDocument apart from one loaded by FileID.
            If DocMode = DocumentMode.NewDocument Then
                Callback.IsNewDocument = True
            ElseIf DocMode = DocumentMode.EditDocument Then
                Callback.IsNewDocument = False
            End If
            Callback.SaveType = SaveType.Save


            Dim fStream As New MemoryStream
            xlsViewer.SaveDocument(fStream, DocumentFormat)
            fStream.Seek(0, SeekOrigin.Begin)
            Callback.fStream = fStream

            RaiseEvent DocumentSave(Callback)
            ' Disposed right after the handlers return, as with check-in.
            fStream.Dispose()
        Catch ex As Exception
            WriteLogError(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each tick sends a full copy in DocumentFormat and always reports IsNewDocument False.
    ''' LoadDocument enables the timer only in EditDocument mode.
    ''' </summary>
    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            Dim Callback As New DocumentSaveArg
            Callback.FileID = FileID
            Callback.FileName = FileName
            Callback.SaveType = SaveType.AutoSave
            Callback.IsNewDocument = False

            Dim fStream As New MemoryStream
            xlsViewer.SaveDocument(fStream, DocumentFormat)
            fStream.Seek(0, SeekOrigin.Begin)
            Callback.fStream = fStream

            RaiseEvent DocumentSave(Callback)
            fStream.Dispose()
        Catch ex As Exception
            WriteLogError(ex)
        End Try
    End Sub

    Private Sub FileUndoCheckout_ItemClick(sender As Object, e As ItemClickEventArgs) Handles FileUndoCheckout.ItemClick
        Try
            Dim Callback As New DocumentSaveArg
            Callback.FileID = FileID
            Callback.FileName = FileName
            If DocMode = DocumentMode.NewDocument Then
                Callback.IsNewDocument = True
            ElseIf DocMode = DocumentMode.EditDocument Then
                Callback.IsNewDocument = False
            End If
            Callback.SaveType = SaveType.UndoCheckOut
            ' No content is sent. The handler receives only the identifiers and UndoCheckOut, with
            ' fStream set to Nothing.
            Callback.fStream = Nothing

            RaiseEvent DocumentSave(Callback)
        Catch ex As Exception
            WriteLogError(ex)
        End Try
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on explicit disposal. The base class is disposed in
            ' every case through Finally.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
