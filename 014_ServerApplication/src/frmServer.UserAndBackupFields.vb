' Declares, as one part of the partial form class frmServer, the control fields for its user and
' group grids, the directory-user grid, the navigation tree, settings panels, the database and
' repository path editors, and the backup and restore controls. Each field holds Nothing until a
' control is assigned to it, so reading a member through it before then throws a
' NullReferenceException. Option Strict Off applies to this file only and allows implicit
' narrowing conversions and late binding in any code added here.
Option Strict Off
Imports System.Math
Imports System.Data.SqlClient
Imports DBOperation.dboperation
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Grid
Imports System.IO.StringReader
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraBars
Imports System.Drawing.Printing
Imports System.Security.Principal
Imports System.DirectoryServices.AccountManagement
Imports System.Management
Imports DVUser
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraRichEdit.Model
Imports DevExpress.XtraSpellChecker.Native
Imports DevExpress.Office.Utils
Partial Public Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Every field here is WithEvents, so a handler whose Handles clause names it is attached to
    ''' whichever control the field holds at the time. Assigning another control moves those
    ''' handlers to it, and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents cmdDeleteGroup As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' These fields are Friend, so other code in the assembly can reach the controls directly.
    ''' Renaming or retyping one must be matched in every Handles clause and every reference, or the
    ''' project stops compiling.
    ''' </summary>
    Friend WithEvents gdUsers As DevExpress.XtraGrid.GridControl
    ''' <summary>
    ''' A GridView is separate from its GridControl, and a grid shows rows through the view set as
    ''' its MainView, so gvUsers pairs with gdUsers only once it is assigned there.
    ''' </summary>
    Friend WithEvents gvUsers As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents gdGroup As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvGroup As DevExpress.XtraGrid.Views.Grid.GridView
    ''' <summary>
    ''' gvIndex has no GridControl field beside it here, so it shows data only after some grid's
    ''' MainView or level tree refers to it.
    ''' </summary>
    Friend WithEvents gvIndex As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents cmdAddADUsers As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents gdADUsers As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvADUsers As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents trvleft As DevExpress.XtraTreeList.TreeList
    ''' <summary>
    ''' A TreeListColumn shows cells only after it is added to a tree's Columns collection, so
    ''' objects belongs to trvleft only once it is added there.
    ''' </summary>
    Friend WithEvents objects As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents lblUserLogin As System.Windows.Forms.Label
    Friend WithEvents lblFilePurge As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlADSetting As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlAuditmain As DevExpress.XtraEditors.PanelControl
    ''' <summary>
    ''' This is typed as a PanelControl despite its name, so code using this field gets panel
    ''' members and no checked state.
    ''' </summary>
    Friend WithEvents chkStartupLogin As DevExpress.XtraEditors.PanelControl
    ''' <summary>
    ''' Text on these TextEdits is a string, and with Option Strict Off, assigning a number or an
    ''' object to it converts at run time instead of failing to compile.
    ''' </summary>
    Friend WithEvents txtDatabase As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtRepository As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnDatabse As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdRepLocation As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' PopupMenu is a component, not a control, so it needs a BarManager and is shown by calling
    ''' ShowPopup with a screen point.
    ''' </summary>
    Friend WithEvents popGuardMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents tpRestore As DevExpress.XtraTab.XtraTabPage
    ''' <summary>
    ''' The fields from PanelControl13 through LabelControl31 have generic names that give no hint
    ''' of their roles, so find each one's handlers and references before changing it.
    ''' </summary>
    Friend WithEvents PanelControl13 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents TextEdit3 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents SimpleButton11 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton12 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl24 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl25 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PanelControl14 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents SimpleButton13 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton14 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton15 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SimpleButton16 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl26 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl27 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SimpleButton17 As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents TextEdit4 As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl28 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl29 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl30 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl31 As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' ComboBoxEdit.Text can hold typed input that matches no entry in Properties.Items unless the
    ''' text editor is disabled, so a restore file name read from Text may not be one of the listed
    ''' files.
    ''' </summary>
    Friend WithEvents cmbIncRestoreFile As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cmbFullRestoreFile As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents btnRestore As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblRestoreIncrBackup As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblRestoreFullBackup As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnBrowseLocation As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtRestoreLocation As DevExpress.XtraEditors.TextEdit
    Friend WithEvents pnlOwn As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txtBackupLoc As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnBackup As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnBrowLoc As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' The cancel and backup buttons follow the same WithEvents rule. If a button is replaced at
    ''' run time and the field is not reassigned, its Click handler stays on the old instance.
    ''' </summary>
    Friend WithEvents btnIncreCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancelMain As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents brnIncBackup As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnFullbackup As DevExpress.XtraEditors.SimpleButton

End Class
