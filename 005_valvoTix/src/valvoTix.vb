' Declares the state of a Windows Forms user control that displays documents of several kinds: the
' events it raises to its host, viewer state for CAD and DICOM images, the identity and load mode
' of the current document, search tracking for rich text, spreadsheet and PDF content, and popup
' menus of save-as buttons.
Imports CADImport
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraSpreadsheet
Imports GalbeRio.ModMain
Imports GdPicture10

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class valvoTix
    Inherits System.Windows.Forms.UserControl

#Region "Privates"

    Private ExportPath As String


    'declare custom event for event AuditEventChanged
    Public Event AuditEventChanged As AuditEventChangedEventHandler
    ''' <summary>
    ''' Host code learns of closing, full-screen requests and checkouts only by handling these
    ''' events; RaiseEvent with no handler attached does nothing.
    ''' </summary>
    Public Event ControlClosed As ControlClosedEventHandler
    Public Event ShowFullScreen As ShowFullScreenEventHandler
    Public Event DocumentCheckout As DocumentCheckoutEventHandler

    Dim cadImageFld As CADImage
    Private m_main_Img As Integer
    Private LoadStatus As DocumentLoadStatus
    Private IsDicomFile As Boolean

#End Region

    'DICOM IMAGE VIEWER VARIABLES
    Private m_ww As Integer, m_wl As Integer

#Region "Declares"
    Private _UserId As String
    Private _FileName As String
    Private _FileID As String
    Private _DocLoadType As DocLoadType
    Private _LookandFeel As DevExpress.LookAndFeel.UserLookAndFeel

#End Region

    Private initialWidth As Double

    Private blnSetFitToWidth As Boolean
    Private blnFirstDocLoaded As Boolean

#Region "Variables for Indicate each search text at different page"

    ''' <summary>
    ''' Search state is kept separately for each format: the last term for rich text, spreadsheet
    ''' and PDF, plus a rich-text range, a list of matching spreadsheet cells, and occurrence and
    ''' page counters.
    ''' </summary>
    Dim LastRTFString As String
    Dim SearchRTFRange As DevExpress.XtraRichEdit.API.Native.DocumentRange
    Dim LastSSString As String
    Dim searchSSResultCell As List(Of DevExpress.Spreadsheet.Cell)
    Dim LastSSOccurance As Integer
    Dim Occurrence As Integer
    Dim lastPgSrch As Integer
    Dim LastPDFString As String
    Dim cnt As Int16

#End Region

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods attach to these items through Handles clauses, and assigning a new
    ''' object to one of these fields moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents SSSaveAsOptions As PopupMenu
    Friend WithEvents btnSSSaveToMelranex As BarButtonItem
    Friend WithEvents btnSSSaveToLocalComputer As BarButtonItem
    Friend WithEvents btnRTFSaveAs As BarButtonItem
    Friend WithEvents btnRTFSaveToLocalComputer As BarButtonItem
    Friend WithEvents btnRTFSaveToMelranex As BarButtonItem
    Friend WithEvents RTFSaveAsoptions As PopupMenu
    Friend WithEvents btnCADSaveAs As BarButtonItem
    Friend WithEvents btnCADSaveCopyToMelranex As BarButtonItem
    Friend WithEvents btnCADSaveCopyToLocalComputer As BarButtonItem
    Friend WithEvents CADSaveAsOptions As PopupMenu
    Friend WithEvents btnPDFSaveAs As BarButtonItem
    Friend WithEvents PDFSaveAsOptions As PopupMenu
    Friend WithEvents btnPDFSaveCopyToMelranex As BarButtonItem
    Friend WithEvents btnPDFSaveCopyToLocalComputer As BarButtonItem

End Class
