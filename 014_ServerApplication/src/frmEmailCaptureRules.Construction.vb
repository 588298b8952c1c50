' Holds the shared state of the email capture rule form and builds it. Grid editor items, lookup
' datasets and folder paths are kept as paired attachment and email fields. Each constructor calls
' InitializeComponent first, then records the file mode, rule mode, filing ids and rule list that
' the rest of the form reads.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports System.IO
Imports System.Data.SqlClient
Imports DevExpress.Utils
Partial Public Class frmEmailCaptureRules
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Veriables "
    ''' <summary>
    ''' Declared WithEvents so the form's handlers can attach to these editors' events through
    ''' Handles clauses.
    ''' </summary>
    Private WithEvents repCriteria As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
    Private WithEvents repCondition As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()

    ''' <summary>
    ''' An upper bound of 2 gives each array three elements, indexes 0 through 2.
    ''' </summary>
    Public strSearchPath(2), strSearchPathPDF(2) As String

    Private dt As New DataTable
    Private pathEmail As String = ""
    Private pathEmailSave As String = ""
    Private pathEmailforEdit As String = ""
    Private pathEmailSaveforEdit As String = ""
    Private blnNewRow As Boolean = False

    Private strorgprofid_attach As String = ""
    Private strorgprofid_email As String = ""
    Private dslkp_attach As New DataSet
    Private dslkp_email As New DataSet

    Private dtprop_attach As New DataTable
    Private dtprop_email As New DataTable

    Private repchkedit As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Private repspnedit As New RepositoryItemSpinEdit
    Private repDateedit As New RepositoryItemDateEdit

    'Dropdown repository item
    Private WithEvents repLkpupEdit_Attach_Static As New RepositoryItemLookUpEdit
    Private WithEvents repLkpupEdit_email_Static As New RepositoryItemLookUpEdit
    Private WithEvents repcmbedit_Ext As New RepositoryItemComboBox

    'Icon repository item
    Private WithEvents repbtn_Add_minus_attach As New RepositoryItemPictureEdit
    Private WithEvents repbtn_Add_minus_email As New RepositoryItemPictureEdit

    Private WithEvents repLkpupEdit_Attach As New RepositoryItemLookUpEdit
    Private WithEvents repLkpupEdit_email As New RepositoryItemLookUpEdit

    Private dsEmailData As New DataSet
    Private dslkpstatic As New DataSet
    Private dslkpstatic_Ext As New DataSet
    Private dsmain As New DataSet

    Private count As Integer = 0

    Private emailFlag As Boolean = True
    Private attchFlag As Boolean = True
    Private emailFolderId As String = ""
    Private emailFolderName As String = ""
    Private attachFolderId As String = ""
    Private attachFolderName As String = ""
    Private barAttachment As New DevExpress.XtraBars.BarButtonItem
    Dim previousemailLocation As String = ""
    Dim previousattachLocation As String = ""
    ''' <summary>
    ''' Starts as an empty rule, so a rule object exists even when no rule is passed to a
    ''' constructor.
    ''' </summary>
    Public emailRule As EmailCaptureRulesList = New EmailCaptureRulesList

#End Region

    ''' <summary>
    ''' Leaves the modes, filing ids and rule list at their default values.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
    Public Sub New(ByVal filemode As FileOpenMode, ByVal ruleMode As RuleOpenMode, ByVal emailRule As EmailCaptureRulesList, ByVal rid As Integer, ByVal efid As Integer, rl As List(Of EmailCaptureRulesList))
        InitializeComponent()
        Me.mode = filemode
        Me.rmode = ruleMode
        Me.ruleFillingId = rid
        Me.emailFillingId = efid
        Me.listOFRules = rl
        ' In ADD mode the passed rule is ignored and the empty rule from the field initializer
        ' stays in place, so the form works on a fresh rule.
        If ruleMode <> RuleOpenMode.ADD Then
            Me.emailRule = emailRule
        End If
    End Sub
    ''' <summary>
    ''' Takes no rule, so emailRule keeps its empty initial instance whatever the rule mode.
    ''' </summary>
    Public Sub New(ByVal filemode As FileOpenMode, ByVal ruleMode As RuleOpenMode, ByVal rid As Integer, ByVal efid As Integer, rl As List(Of EmailCaptureRulesList))
        InitializeComponent()
        Me.mode = filemode
        Me.rmode = ruleMode
        Me.ruleFillingId = rid
        Me.emailFillingId = efid
        Me.listOFRules = rl
    End Sub
End Class
