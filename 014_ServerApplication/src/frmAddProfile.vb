Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.Utils
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42353 ' Function 'Fn_FillComboBox' declared 'As Boolean', but function 'Fn_FillComboBox' can complete without returning a value and this will return Nothing which can cause a NullReferenceException. Are you missing a 'Return' statement?
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42353 ' Function 'Fn_FindOtherPropsHavingLookupToCurIndxID' declared 'As Boolean', but function 'Fn_FindOtherPropsHavingLookupToCurIndxID' can complete without returning a value and this will return Nothing which can cause a NullReferenceException. Are you missing a 'Return' statement?

Partial Public Class frmAddProfile
    Inherits DevExpress.XtraEditors.XtraForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlProfile As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblProfile As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDesc As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtProfile As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txtDescr As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblAvailProp As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblAssProp As DevExpress.XtraEditors.LabelControl
    Friend WithEvents gdAssgProp As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvAssgProp As DevExpress.XtraGrid.Views.Grid.GridView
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
    Friend WithEvents barIndependent As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents barDependent As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents ImageService As DevExpress.Utils.ImageCollection
    Friend WithEvents btnprofmap As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnEditIndex As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
    Friend WithEvents cmdCancel As DevExpress.XtraEditors.SimpleButton

#Region " Global Variables "
    Private intSaveMode As Int16
    Private dslkpstatic_Ext As New DataSet
    Private strProfID As String
    Public PropAdded As Boolean = False
#End Region
#Region "Declare Variables"
    Private dsProperty As DataSet
    Private intLoop As Integer
    Private intPropSelectRows() As Integer
    ''' <summary>
    ''' The As clause covers every name in the list, so both fields are Int16.
    ''' </summary>
    Private intAddMode, intRemoveMode As Int16
    Private rpiDate As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Private rpiCombo1 As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Private rpiLKP2 As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Private rpiSpnNum As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Private intRowhndl As Int16
    Private blnhandle As Boolean
    ''' <summary>
    ''' These four lists, like arrOldMapid, arrNewMapid, arrRmvMapid and dsProperty, are declared
    ''' without New and stay Nothing until code assigns them. dtprofMap, dt_exttable,
    ''' dslkpstatic_Ext and delete_ExtRules are created at declaration and are never Nothing after
    ''' construction.
    ''' </summary>
    Private arrOld, arrNew, arrAdd, arrRmv As ArrayList

    Private arrOldMapid, arrNewMapid, arrRmvMapid As ArrayList
    Private dtprofMap As New DataTable

    Private focusedcontrol As Control

    Private dcolProp As DataColumn
    Private dtProp As DataTable
    Private drowProp As DataRow
    ''' <summary>
    ''' A single As clause gives all nine names the String type, and each starts as Nothing.
    ''' </summary>
    Private strPropID, strPropName, strDesc, strType, strField, strValue, strdependson, strExterID, strpflag As String
    Private blnInherited As Boolean
    Private blnisliveprofile As Boolean = False
    Public STRPROFNM_final As String
    Private org_profname As String = ""
    Private strExtID As String
    Private strRule As Object
    Private indexType As Boolean = False
    Private lookUpField As String = "" 'Stores lookup field value
    Private dvIndexID As String = "" 'Store dvindexid of lookup property
    Private dependentOn As String = "" 'Stores dependson value in category combo
    Private extQuery As String = "" 'external db query
    Private dsnName As String = "" 'external db dsn
    Private colName As String = "" 'external db col
    Private indxRelation As String = ""
    Private dt_exttable As New DataTable
    Private cntProfileId As Integer = 1000
    Private cntExtRuleId As Integer = 2000
    Private strExtIds As String = ""
    Private delete_ExtRules As New ArrayList
    ''' <summary>
    ''' Because it is created with New at its declaration, this editor and its WithEvents handlers
    ''' exist before any constructor body runs. dtDependsOn is not created here and stays Nothing
    ''' until it is assigned.
    ''' </summary>
    Private WithEvents lkpDependsOn As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Private dtDependsOn As DataTable
    Private blnShowDependson As Boolean = False
#End Region

    ''' <summary>
    ''' On this path intSaveMode stays 0 and strProfID stays Nothing, so code that reads them cannot
    ''' assume a mode or profile ID was passed in.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The parameters share the field names, so the Me. qualifier is what makes these assignments
    ''' reach the fields. Without it each line would assign a parameter to itself, and the fields
    ''' would keep their defaults. An omitted profile ID becomes "PF0000".
    ''' </summary>
    Public Sub New(ByVal intSaveMode As Int16, Optional ByVal strProfID As String = "PF0000")
        ' Both fields are set before InitializeComponent, so any code that runs during designer
        ' setup already sees the caller's mode and profile ID.
        Me.intSaveMode = intSaveMode
        Me.strProfID = strProfID
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components may be Nothing, hence the check. MyBase.Dispose still runs whether disposing
        ' is True or False.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
