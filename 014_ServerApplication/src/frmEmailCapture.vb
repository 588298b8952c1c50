' Declares the controls and private state fields of an email capture form built on the DevExpress
' XtraForm, and overrides Dispose to release its component container. The fields cover rule grid
' buttons, protocol and mail server selectors, and many bar items. Because every control field is
' declared WithEvents, Handles clauses anywhere in the class can bind to their events.
Imports DevExpress.XtraEditors
Imports System.Drawing
Imports System.Runtime.Serialization.Formatters.Binary
Imports Microsoft.Win32
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils.Frames
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraSpellChecker
Imports DevExpress.Utils
Imports System.Security.Policy
Imports Chilkat

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmEmailCapture
    Inherits DevExpress.XtraEditors.XtraForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container is released only on an explicit dispose, not on finalization, and only
        ' when it was created. The null check covers a form that never added components.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the XtraForm still releases its own resources when
        ' disposing is False or components is Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, assigning a new instance to one of these fields moves any Handles-bound
    ''' handlers to that new instance. Setting the field to Nothing detaches them.
    ''' </summary>
    Friend WithEvents BarStaticItem18 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarStaticItem12 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents DynamicMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents BarSubItem3 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents barDate As DevExpress.XtraBars.BarSubItem
    Friend WithEvents barDdMmYyyy As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barMmDdYyyy As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barYyyyMmDd As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barDD As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barDdd As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barMm As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barMmm As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barYy As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barYyyy As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarCheckItem1 As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents barTime As DevExpress.XtraBars.BarSubItem
    Friend WithEvents barHHmmss As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barhhmmsstt As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barHH As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barHHH As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barmm1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barss As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents bartt As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarLinkContainerItem1 As DevExpress.XtraBars.BarLinkContainerItem
    Friend WithEvents BarButtonItem18 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem19 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarSubItem6 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents barFromname As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barFromEmail As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barTo As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barCC As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barSubject As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barReceived As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barFolderSep As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barReceived2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barClear As DevExpress.XtraBars.BarButtonItem
    ''' <summary>
    ''' The button fields start as Nothing until the form's initialisation code creates and assigns
    ''' them. Handlers bound by Handles only take effect after that assignment.
    ''' </summary>
    Friend WithEvents btnFinalSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnPreviousFinal As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCopyRule As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDeleteRule As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnAddNewRule As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents gdRulesList As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvRulesList As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents btnEditRule As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdDown As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdUp As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmbProtocol As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblForPop As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblPopServerName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblpriority As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lkpMailServer As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblOauth2Status As DevExpress.XtraEditors.LabelControl

    ''' <summary>
    ''' Until they are assigned, these fields hold language defaults: zero for the enums and cId,
    ''' False for isEnable, and Nothing for the strings and connWait. lastFetchOn starts as
    ''' Date.MinValue and pt as a Point at (0, 0).
    ''' </summary>
    Private mode As FileOpenMode
    Private rmode As RuleOpenMode
    Private cId As Integer
    Private isEnable As Boolean
    Private protocolType As String
    ''' <summary>
    ''' connWait is a reference field, so any code that uses it before it is assigned receives
    ''' Nothing.
    ''' </summary>
    Private connWait As WaitDialogForm
    ''' <summary>
    ''' While unassigned, lastFetchOn equals Date.MinValue, so it compares as earlier than any real
    ''' fetch time.
    ''' </summary>
    Private lastFetchOn As Date
    Private dateAppend As String
    ''' <summary>
    ''' Point is a structure, so each assignment to or from pt copies its X and Y values.
    ''' </summary>
    Private pt As Point

End Class
