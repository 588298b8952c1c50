Imports System.Windows.Forms
Imports System.Collections
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports MelraNexApp.JalraVex
Imports Microsoft.Win32.TaskScheduler

Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls

Partial Class frmWatchFolderWizard
    Inherits DevExpress.XtraEditors.XtraForm

    Dim ds_sampleindex As DataSet = New DataSet
    ''' <summary>
    ''' This default holds only for the parameterless constructor. Both other overloads overwrite it
    ''' with their blnadvancedimport argument.
    ''' </summary>
    Dim blnadvancedCapture As Boolean = GalbeRio.ModMain.ShowAdvanceImport
    Dim blnstatic_prpset As Boolean = False
    Dim dtindex As DataTable = New DataTable
    Dim dslkp As DataSet = New DataSet
    Dim blneditpath As Boolean = False
    Dim dte As RepositoryItemDateEdit = New RepositoryItemDateEdit()
    Dim arrEmail As ArrayList = New ArrayList

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Unlike New(Boolean), this overload leaves RbtnDestOpt as InitializeComponent set it, even
    ''' when blnadvancedimport is True.
    ''' </summary>
    Public Sub New(ByVal strwfid1 As String, ByVal blnadvancedimport As Boolean)

        ' This call is required by the designer.
        InitializeComponent()
        strwfid = strwfid1
        ' Add any initialization after the InitializeComponent() call.
        blnadvancedCapture = blnadvancedimport
    End Sub
    Public Sub New(ByVal blnadvancedimport As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        blnadvancedCapture = blnadvancedimport
        ' RbtnDestOpt exists only after InitializeComponent has run, so this block must stay below
        ' that call. The radio group also needs at least two items for these lines to work.
        If blnadvancedimport Then 'Allow only melranex classic
            Me.RbtnDestOpt.Properties.Items.Item(0).Enabled = False
            ' Item 0 is disabled first and then the selection moves to item 1, so the form never
            ' opens with a disabled option chosen.
            Me.RbtnDestOpt.SelectedIndex = 1
        End If
    End Sub
End Class
