' Declares the controls, disposal logic and working fields of a DevExpress setup wizard form whose
' pages cover database selection, backup and document settings, and a closing summary. The wizard
' control owns the pages, and each page hosts panels, radio groups, text boxes and labels declared
' here. The class-level fields outlive any single event, so they carry values such as found
' instance names, existence flags and database file paths from one wizard step to the next. A
' Win32 logon function is imported for checking Windows credentials. Option Strict Off permits
' late binding and implicit narrowing conversions anywhere in this class.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Data.SqlClient
Imports System.EventArgs
Imports System.ServiceProcess
Imports System.Diagnostics
Imports System.Security
Imports System.Security.Cryptography
Imports Microsoft.Win32

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSetup
   Inherits DevExpress.XtraEditors.XtraForm

   'Called when user wants to set up the application.

   'Form overrides dispose to clean up the component list.
   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub Dispose(ByVal disposing As Boolean)
      ' Managed components are released only on an explicit Dispose call. On the finalizer path
      ' (disposing False) other managed objects may already be finalized, so they are not touched.
      If disposing AndAlso components IsNot Nothing Then
         components.Dispose()
      End If
      ' Runs whether or not disposing is True, so the base form always releases its window handle
      ' and child controls.
      MyBase.Dispose(disposing)
   End Sub

   'Required by the Windows Form Designer
   Private components As System.ComponentModel.IContainer

   ''' <summary>
   ''' WithEvents lets any handler in this partial class that uses a Handles clause attach to these
   ''' controls automatically. Assigning a new instance to one of these fields moves those handlers
   ''' to the new instance.
   ''' </summary>
   Friend WithEvents setupWC As DevExpress.XtraWizard.WizardControl
   Friend WithEvents wpdatabase As DevExpress.XtraWizard.WizardPage
   Friend WithEvents wpSummary As DevExpress.XtraWizard.CompletionWizardPage
   Friend WithEvents rgdatabaseMelranexInstance As DevExpress.XtraEditors.RadioGroup
   Friend WithEvents pnlExistanceInstance As DevExpress.XtraEditors.PanelControl
   Friend WithEvents txtInstanceName As DevExpress.XtraEditors.TextEdit
   Friend WithEvents lblsqlName As DevExpress.XtraEditors.LabelControl
   Friend WithEvents txtpwd As DevExpress.XtraEditors.TextEdit
   Friend WithEvents lbldbOption As DevExpress.XtraEditors.LabelControl
   Friend WithEvents pnlSA As DevExpress.XtraEditors.PanelControl
   Friend WithEvents lblUserSA As DevExpress.XtraEditors.LabelControl
   Friend WithEvents pnlSANote As DevExpress.XtraEditors.PanelControl
   Friend WithEvents lblSANote As DevExpress.XtraEditors.LabelControl
   Friend WithEvents txtSApwdreconfirm As DevExpress.XtraEditors.TextEdit
   Friend WithEvents txtSApwd As DevExpress.XtraEditors.TextEdit
   Friend WithEvents lblSApwdReconfirm As DevExpress.XtraEditors.LabelControl
   Friend WithEvents lblSApwd As DevExpress.XtraEditors.LabelControl
   Friend WithEvents lblInstanceName As DevExpress.XtraEditors.LabelControl
   Friend WithEvents hlSAValidate As DevExpress.XtraEditors.HyperLinkEdit
   Friend WithEvents pnlExistInstanceNote As DevExpress.XtraEditors.PanelControl
   Friend WithEvents lblExistInstance As DevExpress.XtraEditors.LabelControl
   Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
   Friend WithEvents rgdatabaseExistInstance As DevExpress.XtraEditors.RadioGroup
   Friend WithEvents lblDatabase As DevExpress.XtraEditors.LabelControl
   Friend WithEvents lblDocsLoc As DevExpress.XtraEditors.LabelControl
   Friend WithEvents lblMelranexAdminpwd As DevExpress.XtraEditors.LabelControl
   Friend WithEvents lblMelranexAdminUser_summary As DevExpress.XtraEditors.LabelControl
   Friend WithEvents lblDocsLoc_summary As DevExpress.XtraEditors.LabelControl
   Friend WithEvents lblMelranexAdminpwd_summary As DevExpress.XtraEditors.LabelControl
   Friend WithEvents lblDatabaseServer_summary As DevExpress.XtraEditors.LabelControl
   Friend WithEvents lblDBUserpwd_summary As DevExpress.XtraEditors.LabelControl
   Friend WithEvents hlGetInstance As DevExpress.XtraEditors.HyperLinkEdit
   Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
   Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
   Friend WithEvents LabelControl4 As DevExpress.XtraEditors.LabelControl
   Friend WithEvents lblDB As DevExpress.XtraEditors.LabelControl
   ''' <summary>
   ''' A grid lookup shows its drop-down list through the GridView declared on the next line, so the
   ''' view's columns decide what the user sees when choosing a database.
   ''' </summary>
   Friend WithEvents ledatabase As DevExpress.XtraEditors.GridLookUpEdit
   Friend WithEvents gvleDatabase As DevExpress.XtraGrid.Views.Grid.GridView
   Friend WithEvents lblPwd As DevExpress.XtraEditors.LabelControl
   Friend WithEvents lblDatabase_summary As DevExpress.XtraEditors.LabelControl
   Friend WithEvents lblDataServer_summary As DevExpress.XtraEditors.LabelControl
   Friend WithEvents hlPDF As DevExpress.XtraEditors.HyperLinkEdit
   Friend WithEvents peNote As DevExpress.XtraEditors.PictureEdit
   Friend WithEvents PictureEdit1 As DevExpress.XtraEditors.PictureEdit
   Friend WithEvents hyVerifyPwd As DevExpress.XtraEditors.HyperLinkEdit
   Friend WithEvents lblPwdValidation As DevExpress.XtraEditors.LabelControl
   Friend WithEvents lnkHideUnhidePwd As DevExpress.XtraEditors.HyperLinkEdit
   Friend WithEvents LabelControl12 As DevExpress.XtraEditors.LabelControl
   Friend WithEvents txtReDOCSSApwd As DevExpress.XtraEditors.TextEdit
   Friend WithEvents txtDOCSSApwd As DevExpress.XtraEditors.TextEdit
   Friend WithEvents LabelControl13 As DevExpress.XtraEditors.LabelControl
   Friend WithEvents LabelControl11 As DevExpress.XtraEditors.LabelControl
   Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
   Friend WithEvents txtDocsLoc As DevExpress.XtraEditors.TextEdit
   Friend WithEvents lblDocPath As DevExpress.XtraEditors.LabelControl
   Friend WithEvents btnDocBrowse As DevExpress.XtraEditors.SimpleButton
   Friend WithEvents LabelControl10 As DevExpress.XtraEditors.LabelControl
   Friend WithEvents LabelControl6 As DevExpress.XtraEditors.LabelControl
   Friend WithEvents chkFW As DevExpress.XtraEditors.CheckEdit
   Friend WithEvents pnlFileStreamInfo As DevExpress.XtraEditors.PanelControl
   Friend WithEvents lblFileStreamNote As DevExpress.XtraEditors.LabelControl
   Friend WithEvents lblDbInstance As DevExpress.XtraEditors.LabelControl
   Friend WithEvents lbldbInstaceName As DevExpress.XtraEditors.LabelControl
   ''' <summary>
   ''' Two separate tooltip controllers let the password fields use tooltip settings that differ
   ''' from the rest of the form.
   ''' </summary>
   Friend WithEvents ToolTipPassord As DevExpress.Utils.ToolTipController
   Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
   Friend WithEvents txtDBUser As DevExpress.XtraEditors.TextEdit
   Friend WithEvents lblUserName As DevExpress.XtraEditors.LabelControl
   Friend WithEvents wpBackup As DevExpress.XtraWizard.WizardPage
   Friend WithEvents PanelControl2 As DevExpress.XtraEditors.PanelControl
   Friend WithEvents rgDocsLocation As DevExpress.XtraEditors.RadioGroup
   Friend WithEvents pnlAuth As DevExpress.XtraEditors.PanelControl
   Friend WithEvents LabelControl7 As DevExpress.XtraEditors.LabelControl
   Friend WithEvents pnlBackup As DevExpress.XtraEditors.PanelControl
   Friend WithEvents lblFullBackup As DevExpress.XtraEditors.LabelControl
   Friend WithEvents lblIncBackup As DevExpress.XtraEditors.LabelControl
   Friend WithEvents lblBackupSet As DevExpress.XtraEditors.LabelControl
   Friend WithEvents pnlNetworkNote As DevExpress.XtraEditors.PanelControl
   Friend WithEvents LabelControl14 As DevExpress.XtraEditors.LabelControl
   Friend WithEvents lblDocsNote As DevExpress.XtraEditors.LabelControl
   Friend WithEvents pnlPath As DevExpress.XtraEditors.PanelControl
   Friend WithEvents txtBacupLocation As DevExpress.XtraEditors.TextEdit
   Friend WithEvents btnDocsBrowse As DevExpress.XtraEditors.SimpleButton
   Friend WithEvents lblDocsLocation As DevExpress.XtraEditors.LabelControl
   Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
   Friend WithEvents txtUserPwd As DevExpress.XtraEditors.TextEdit
   Friend WithEvents lblDocspwd As DevExpress.XtraEditors.LabelControl
   Friend WithEvents txtUserName As DevExpress.XtraEditors.TextEdit
   Friend WithEvents lblDVService As DevExpress.XtraEditors.LabelControl
   Friend WithEvents chkSkipBackup As DevExpress.XtraEditors.CheckEdit
   Friend WithEvents chkIfilter As DevExpress.XtraEditors.CheckEdit
   Friend WithEvents cmbSampleDB As DevExpress.XtraEditors.ComboBoxEdit
   Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl

   ''' <summary>
   ''' Holds the enumerator object between events, so a later step can read results gathered by an
   ''' earlier one without running it again.
   ''' </summary>
   Private objsqlInstance As SQLINSTANCES.SQLInfoEnumerator

   ''' <summary>
   ''' Fields declared with Dim at class level are Private. They start as Nothing, False or zero and
   ''' keep whatever a wizard step stores until the form is disposed.
   ''' </summary>
   Dim serviceStatus As String
   Dim winSerRegV As Short
   Dim blnDBExists As Boolean
   Dim blnDocsExists As Boolean
   ''' <summary>
   ''' Separate from blnDBExists, so a later step can tell a database that already existed apart
   ''' from one this form installed.
   ''' </summary>
   Dim blnInstallDBbyUs As Boolean
   Dim frmSetupStatus As setupStatus
   Dim msg As String
   ''' <summary>
   ''' A single wait dialog reference, so whatever code shows it can close the same instance later.
   ''' </summary>
   Dim myWaitDialog As DevExpress.Utils.WaitDialogForm

   Dim blnNetworkIndex As Boolean
   ''' <summary>
   ''' Stays Nothing until an array is assigned, so reading Length or indexing before then throws
   ''' NullReferenceException.
   ''' </summary>
   Dim instName() As String
   Dim databasepath As String
   ''' <summary>
   ''' The data file, log file and directory information are kept as fields, so each path can be
   ''' checked after it is chosen, for example with Exists, without rebuilding the objects.
   ''' </summary>
   Dim fileinfo_mdf As System.IO.FileInfo
   Dim fileinfo_ldf As System.IO.FileInfo
   Dim dirinfo_fs As System.IO.DirectoryInfo

   ''' <summary>
   ''' With Auto, the platform picks the Unicode LogonUserW entry point. A True result means phToken
   ''' holds an open token handle that must be closed with CloseHandle. On False, VB Declare keeps
   ''' the last Win32 error, so Marshal.GetLastWin32Error returns the failure reason.
   ''' </summary>
   Private Declare Auto Function LogonUser Lib "advapi32.dll" (ByVal lpszUsername As String, ByVal lpszDomain As String, ByVal lpszPassword As String, ByVal dwLogonType As Integer, ByVal dwLogonProvider As Integer, ByRef phToken As IntPtr) As Boolean

End Class
