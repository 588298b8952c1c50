' Declares the state of a DevExpress XtraForm as class-level fields, alongside WithEvents
' references to the editors, panels, buttons and lists the form shows. The fields include strings
' named for server, database, credentials, DSN and queries, an integer source selector, save-mode
' and loop counters, four ArrayLists, a DataTable and mask settings. Every Dim field here is
' private to the class and starts at its type's default: strings, lists and the table are Nothing,
' and numbers are zero until some code assigns them. Handlers attached through Handles clauses to
' the WithEvents controls all read and write this same shared set of fields.
Imports DevExpress.XtraEditors
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Drawing.Imaging
Imports EmailSetup
Imports System.ComponentModel
Imports ChilkatDotNet48

Partial Public Class frmAddProperties
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' These strings through testQuery start as Nothing. VB's &amp; operator treats Nothing as an
    ''' empty string, so concatenation still works, but calling a method such as Trim or Length on
    ''' one before assignment throws NullReferenceException.
    ''' </summary>
    Dim server As String
    Dim database As String
    Dim product As String
    Dim query As String
    Dim userName As String
    Dim password As String
    Dim dsn As String
    Dim provider As String
    ''' <summary>
    ''' An Integer defaulting to 0, so a comparison with 0 cannot tell an unset source from one
    ''' explicitly set to zero.
    ''' </summary>
    Dim source As Integer
    Dim testQuery As String
    Dim strNewPropID As String
    Dim strproptxt As String
    ''' <summary>
    ''' Int16 holds only -32768 to 32767. Converting a wider Integer outside that range into it
    ''' raises OverflowException under VB's default overflow checking.
    ''' </summary>
    Dim intSaveMode As Int16
    Dim intLoop As Integer
    ''' <summary>
    ''' Starts False, so any test on this flag takes its False branch until code sets it.
    ''' </summary>
    Dim blnflgstat As Boolean
    Dim strPropID As String
    ''' <summary>
    ''' None of these four lists is created with New, so each is Nothing until constructed, and a
    ''' first Add or Count throws. ArrayList stores Object, so items read back need casting to their
    ''' real type.
    ''' </summary>
    Dim arrold As ArrayList
    Dim arrnew As ArrayList
    Dim arradd As ArrayList
    Dim arrrmv As ArrayList
    Dim intPropValueID As Integer
    Dim strDataType As String
    Dim strcmbdatatxt As String
    Dim queryFromTestForm As String
    ''' <summary>
    ''' Nothing until a table is assigned, so reading Rows or Columns first throws.
    ''' </summary>
    Dim dtFillFromFile As DataTable
    Dim maskid As String
    Dim masktype As String
    Dim editmask As String
    Dim maskname As String
    ''' <summary>
    ''' Defaults to False, while the mask strings around it default to Nothing rather than an empty
    ''' string.
    ''' </summary>
    Dim custommask As Boolean
    Dim OLDMASKID As String

    ''' <summary>
    ''' Friend makes each control reachable from anywhere in the assembly, and WithEvents lets
    ''' Handles clauses bind to it. Assigning a new instance to such a field detaches the handlers
    ''' from the old control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents cmdExternalFile As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pnlServerProperty As DevExpress.XtraEditors.PanelControl
    Friend WithEvents cmbDsnList As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblDSN As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnSetting As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents rbnDataSource As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents lnkHelpBtn As DevExpress.XtraEditors.HyperLinkEdit
    ''' <summary>
    ''' Two Integer fields placed among the control declarations; both start at zero and are plain
    ''' state, not controls.
    ''' </summary>
    Dim pageOpen As Integer
    Dim stateSelected As Integer
    Friend WithEvents txttestQuery As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents btnDeleteConnection As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnAddConnetion As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblQuery As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblExample As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblQuerySample2 As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' A plain WinForms Label, unlike lblQuerySample2, which is a DevExpress LabelControl. Code
    ''' that casts labels to LabelControl fails on this one and on lblQuerySample3.
    ''' </summary>
    Friend WithEvents lblQuerySample As System.Windows.Forms.Label
    Dim dtype As String

    Friend WithEvents lblQuerySample3 As System.Windows.Forms.Label

    Friend WithEvents lblMask As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btnClearmask As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnMask As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents txtMask As DevExpress.XtraEditors.TextEdit

    Friend WithEvents pnldynamic As DevExpress.XtraEditors.PanelControl
    Friend WithEvents chkdynlock As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents pnldyntext As DevExpress.XtraEditors.PanelControl
    Friend WithEvents txtDynText As DevExpress.XtraEditors.MemoEdit
    Friend WithEvents tbtnAddText As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmbDynamicText As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblText As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnldynnumeric As DevExpress.XtraEditors.PanelControl
    Friend WithEvents spncntr As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents cmbdynnumeric As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblStart As DevExpress.XtraEditors.LabelControl
    Friend WithEvents spnStartFrom As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents lblNumeric As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnldyndate As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblDays As DevExpress.XtraEditors.LabelControl
    Friend WithEvents spndyndate As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents lblDate As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbDynDate As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblDynDatatype As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbDynamic As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents chkUniqueVal As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkInherit As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblFolderStrucMsg As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chksetrelation As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblAuto As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblInfoDocRelation As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlDynUserGrp As DevExpress.XtraEditors.PanelControl
    Friend WithEvents chkCustom As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkGroup As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkUser As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents DvAttachment1 As dvAttachment.dvAttachment
    Friend WithEvents pnlNumeric_masks As DevExpress.XtraEditors.PanelControl
    Friend WithEvents spnDecimal As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents spnFixedDigit As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents lblDecimals As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblFixedDigit As DevExpress.XtraEditors.LabelControl
    Friend WithEvents CmbNumericMasks As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblSubType As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblCurrency As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtcurrencysymb As DevExpress.XtraEditors.TextEdit
    ''' <summary>
    ''' Starts as Nothing like the other string fields, so it must be assigned before string methods
    ''' are called on it.
    ''' </summary>
    Dim struserlist As String
    Friend WithEvents XtraScrollableControl1 As DevExpress.XtraEditors.XtraScrollableControl

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The controls in this region follow the same Friend WithEvents rules as those above: each is
    ''' Nothing until instantiated and bound to handlers only through Handles clauses.
    ''' </summary>
    Friend WithEvents lblPropertyName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDesc As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtProperty As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtDesc As DevExpress.XtraEditors.TextEdit
    Friend WithEvents grpProperty As DevExpress.XtraEditors.GroupControl
    Friend WithEvents pnlData As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblData As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbData As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents pnlStatic As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblEnter As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtValue As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lbxValue As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents cmdCancel As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdSave As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdDelete As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdEdit As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lbxDynProp As DevExpress.XtraEditors.ListBoxControl
    Friend WithEvents lbldynProp As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' DevExpress RadioGroup reports its choice through EditValue or SelectedIndex. SelectedIndex
    ''' is -1 while no item is selected, so code reading it must handle that case.
    ''' </summary>
    Friend WithEvents rdgprop As DevExpress.XtraEditors.RadioGroup

#End Region


End Class
