' Part of a user control that holds its state: cached folder and document tables, login and
' schedule fields, formatting counters and flags, and events that notify the hosting form; the
' constructor creates the task scheduler before the designer builds the controls.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraRichEdit
Imports dvAttachment
Imports JalraVex
Imports DBOperation
Imports VB = Microsoft.VisualBasic
Imports System.Collections
Imports DevExpress.XtraGrid.Columns
Imports System.Security.Principal
Imports System.Security.AccessControl
Imports GalbeRio
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.ViewInfo
Imports dv = GalbeRio.GalbeRio
Imports DevExpress.XtraEditors.Repository

Partial Public Class obveFen
    Inherits UserControl

    Public cId As Integer
    Private folderName As String
    Private folderId As String
    Private attachmentName As String
    Private attachmentId As String
    ''' <summary>
    ''' Both tables start empty when the control is created, so they are never Nothing unless
    ''' reassigned.
    ''' </summary>
    Dim dtFolder As New DataTable
    Dim dtDoc As New DataTable
    Private emailjobconfig As EmailJobConfig.EmailJobConfig
    ''' <summary>
    ''' Auto picks the ANSI or Unicode entry point for the platform; on success the logon token
    ''' comes back through phToken.
    ''' </summary>
    Private Declare Auto Function LogonUser Lib "advapi32.dll" (ByVal lpszUsername As String, ByVal lpszDomain As String, ByVal lpszPassword As String, ByVal dwLogonType As Integer, ByVal dwLogonProvider As Integer, ByRef phToken As IntPtr) As Boolean
    ''' <summary>
    ''' WithEvents lets methods of this class handle this repository item's events with Handles
    ''' clauses.
    ''' </summary>
    Private WithEvents imgflagVgd As New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
    Private connWait As DevExpress.Utils.WaitDialogForm
    Private userName As String
    Private password As String
    Private iconCounter As Integer
    Private setSchedule As Boolean = False
    Private blnEditValue As Boolean = False
    Private blnLoad As Boolean = True
    Private previousTaskname As String
    Private previousFocus As System.Windows.Forms.Control
    Private bold As Integer = 0
    Private italic As Integer = 0
    Private line As Integer = 0
    Private checkPassword As Boolean = False
    Dim dtProfile As DataTable
    Dim EventRemoveDocList As New ArrayList
    Private jName As String
    Private strdatatype As String

#Region "Class variables"
    Private _ConString As String = ""
    Private _struserName As String
    Private _strUserID As String
    Private _Mode As EmailFileOpenMode
#End Region

    ''' <summary>
    ''' These events let the containing form handle scheduling, error display and closing.
    ''' </summary>
    Public Event CreateScheduler As CreateSchedulerEventHandler
    Public Event DeleteScheduler As DeleteSchedulerEventHandler
    Public Event DisplayErrorMessage As DisplayErrorMessageEventHandler
    Public Event CloseForm As CloseFormEventHandler

    Public IconArrayMain As New ArrayList

    Public Sub New()
        ' Assigned before InitializeComponent, so the scheduler is already set if a handler that
        ' fires during designer setup uses it.
        ObjWindowScheduler = New WindowsTaskScheduler
        InitializeComponent()
    End Sub

End Class
