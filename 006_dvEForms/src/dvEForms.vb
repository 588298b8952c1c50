' Declares the fields of the dvEForms user control: DevExpress nav bar items and groups, bar and
' popup menus, grids, ribbon page groups, editors, panels and a spreadsheet, plus private
' grid-cell editor definitions and a few state fields. The DesignerGenerated attribute ties the
' class to the Windows Forms designer, and every field here stays Nothing until it is assigned.
' Because the controls are WithEvents, methods of the class can attach to their events with
' Handles clauses, and assigning a new object to a field moves those handlers to it. Both OleDb
' and SqlClient are imported, so either data provider can be used without qualification. The class
' exposes two public events and a public width field to whatever hosts it.
Imports System.Data.OleDb
Imports CustomEditor
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraBars
Imports DevExpress.XtraSpreadsheet
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraNavBar
Imports System.Drawing.Image
Imports System.Data.SqlClient

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class dvEForms
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Nav bar items and groups; being Friend, they can be reached from anywhere in the same
    ''' assembly, not only from this control.
    ''' </summary>
    Friend WithEvents nbiDocNotes As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents nbiDocDesc As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents nbiSection As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents nbUserDefined As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents nbiLabel As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents nbiTextBox As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents nbiRadioButton As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents nbiComboBox As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents nbiCheckBOx As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents nbiAttachments As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents chkPublicLink As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents rbnSaveDestFolder As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents GroupControl6 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents txtOrgFileName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents drpFolderName As DevExpress.XtraEditors.DropDownButton
    ''' <summary>
    ''' The BarManager owns the bars and bar items, and the four dock controls are the edges it
    ''' docks bars into, so the manager and its dock controls belong together in the layout.
    ''' </summary>
    Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDate As DevExpress.XtraBars.BarSubItem
    ''' <summary>
    ''' A PopupMenu shows bar items as a context menu and needs a BarManager to display them.
    ''' </summary>
    Friend WithEvents DynamicMenu As DevExpress.XtraBars.PopupMenu
    Friend WithEvents barTime As DevExpress.XtraBars.BarSubItem
    Friend WithEvents barFolderSep As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents nbiTable As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents nbiDate As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents nbDynamicFields As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents nbiUserName As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents NbiCurrentDate As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents btnClear As DevExpress.XtraEditors.SimpleButton
    ''' <summary>
    ''' A GridControl shows its data through views; a grid can carry one main view plus views for
    ''' detail levels, which is why two GridView fields sit beside this grid.
    ''' </summary>
    Friend WithEvents GridControl2 As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView3 As DevExpress.XtraGrid.Views.Grid.GridView
    ''' <summary>
    ''' Ribbon page groups hold ribbon items; they appear in a ribbon only once they are added to a
    ''' page.
    ''' </summary>
    Friend WithEvents RibbonMiniToolbar1 As DevExpress.XtraBars.Ribbon.RibbonMiniToolbar
    Friend WithEvents rpgIndexes As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rpgDocPRop As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rpgUserControl As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents rpgDynamicIndex As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents RibbonPageGroup1 As DevExpress.XtraBars.Ribbon.RibbonPageGroup
    Friend WithEvents chkCreateNewVersion As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents barfldMenu As DevExpress.XtraBars.BarSubItem
    Friend WithEvents tpGeneralInfo As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents PanelControl15 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl10 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents memoDesc As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents txtFname As DevExpress.XtraEditors.TextEdit
    Friend WithEvents LabelControl8 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl9 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PanelControl16 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnNextGeneral As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnPreviousGeneral As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents PanelControl18 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents picLogo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents PanelControl19 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents GroupControl7 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents GroupControl10 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents LabelControl12 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl13 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents rdgPublishMode As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents lkpProfile As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents drpFilename As DevExpress.XtraEditors.DropDownButton
    Friend WithEvents PanelControl23 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LabelControl14 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents LabelControl15 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl11 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents LabelControl16 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PictureEdit4 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents nbInsertProp As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents PictureEdit5 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents PictureEdit6 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents PictureEdit1 As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents NavBarControl1 As DevExpress.XtraNavBar.NavBarControl
    Friend WithEvents nbiInsertProp2 As DevExpress.XtraNavBar.NavBarGroup
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblVersion As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' Grid and view pair for version notes; the view decides which columns and editors the rows
    ''' show.
    ''' </summary>
    Friend WithEvents gdVersionNotes As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvVersionNotes As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView10 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView11 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents lblDoumentProfile As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlExcel As DevExpress.XtraEditors.PanelControl
    ''' <summary>
    ''' Hosts a full workbook editor, so the control can show spreadsheet content as well as form
    ''' fields.
    ''' </summary>
    Friend WithEvents SpreadsheetControl1 As DevExpress.XtraSpreadsheet.SpreadsheetControl
    Friend WithEvents barMakeCurrentVersion As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents popUpVersion As DevExpress.XtraBars.PopupMenu
    ''' <summary>
    ''' One ToolTipController can serve tooltips for many controls, so hints on this control can
    ''' share one appearance and delay.
    ''' </summary>
    Friend WithEvents tooltipEform As DevExpress.Utils.ToolTipController
    Friend WithEvents nbiCurrentVersion As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents lkpCategory As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnDeleteCategory As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnEditCategory As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnAddCategory As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents barCategoryList As DevExpress.XtraBars.BarSubItem
    Friend WithEvents nbiHeader As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents nbiSpacer As DevExpress.XtraNavBar.NavBarItem
    Friend WithEvents txtFormTitle As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtFooter As DevExpress.XtraEditors.TextEdit
    Friend WithEvents picCover As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents XtraScrollableControl1 As DevExpress.XtraEditors.XtraScrollableControl

    Dim myeditorContent1 As EditorContent
    ''' <summary>
    ''' Repository items describe in-place editors that grid columns use for their cells; as
    ''' class-level Dim fields they are private to this control. Keeping one of each lets columns of
    ''' the same kind share a single editor definition.
    ''' </summary>
    Dim controMemoEdit As RepositoryItemMemoEdit
    Dim controlTextEdit As RepositoryItemTextEdit
    ''' <summary>
    ''' controlTextEditro and controlTextBox share the type of controlTextEdit, so each can carry
    ''' its own settings for a different kind of column.
    ''' </summary>
    Dim controlTextEditro As RepositoryItemTextEdit
    Dim controlTextBox As RepositoryItemTextEdit
    Dim controlSpinner As RepositoryItemSpinEdit
    Dim controlLookup As RepositoryItemLookUpEdit
    Dim controlDTPicker As RepositoryItemDateEdit
    Dim controlTextComboCheck As RepositoryItemCheckedComboBoxEdit
    Dim controlTextRBN As RepositoryItemRadioGroup
    Dim controlTextCMB As RepositoryItemComboBox
    ''' <summary>
    ''' Editor type from the imported CustomEditor namespace, kept next to the DevExpress repository
    ''' items so it can be assigned to a column the same way.
    ''' </summary>
    Dim rep As CustomEditor.RepositoryItemAnyControl
    ''' <summary>
    ''' A button editor shows a text box with buttons and raises an event when a button is pressed.
    ''' </summary>
    Dim repEditButton As DevExpress.XtraEditors.Repository.RepositoryItemButtonEdit
    ''' <summary>
    ''' A check editor item gives a column a checkbox cell editor.
    ''' </summary>
    Dim mandateField As RepositoryItemCheckEdit
    ''' <summary>
    ''' Wait window shown while slower work runs; it has to be closed explicitly, or it stays on
    ''' screen.
    ''' </summary>
    Dim connWait As DevExpress.Utils.WaitDialogForm

    ''' <summary>
    ''' DateTime defaults to DateTime.MinValue until it is set, so a comparison made before then
    ''' sees that value.
    ''' </summary>
    Private dtmOldDate As DateTime
    Private dynamicFolderpath As String
    Dim i As Integer
    Dim pageLoad As Boolean
    ''' <summary>
    ''' Public events the host can handle; their delegate types set what arguments a subscriber
    ''' receives.
    ''' </summary>
    Public Event ControlClosed As ControlClosedEventHandler
    Public Event ControlResized As ControlResizedEventHandler
    ''' <summary>
    ''' Backing field typed by FormOpenMode; until it is set it holds that enum's zero value.
    ''' </summary>
    Private _Mode As FormOpenMode
    ''' <summary>
    ''' Public field rather than a property, so a host can write it directly and no change notice is
    ''' raised; it starts at 0.
    ''' </summary>
    Public EditorWidth As Integer

    ''' <summary>
    ''' Arrays declared without bounds are Nothing until assigned, so any code that reads them must
    ''' allow for Nothing before they are filled.
    ''' </summary>
    Dim arrCheckBOxItems() As String
    Dim arrRadioItems() As String
    Dim arrComboBOxItems() As String

End Class
