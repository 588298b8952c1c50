' Holds the state and designer controls of a DevExpress activation form, together with its
' constructor and its disposal. The constructor stores a caller-supplied mode string and then
' builds the controls. Boolean flags, user counters that start at zero, key strings and two
' hashtables are all created per form instance, so each new form starts fresh. Dispose releases
' the designer's component container before the base form cleans up.
Partial Public Class frmActivation
    Inherits DevExpress.XtraEditors.XtraForm

    Private blnAddUser As Boolean
    Private strFlag As String = String.Empty
    ''' <summary>
    ''' Has no initializer; it holds whatever the constructor received, which can be Nothing if the
    ''' caller passes Nothing.
    ''' </summary>
    Private strMode As String
    Dim licTable As DataTable
    Dim dataRow As DataRow
    Private chkActivateion As String = ""
    Dim blnAlradySBActivate As Boolean = False

    Dim isNFR As Boolean = False
    ''' <summary>
    ''' These delete flags all start True, while isNFR and blneFormskey start False.
    ''' </summary>
    Dim deleteEmailJobs As Boolean = True
    Dim deleteAdvancedImport As Boolean = True
    Dim deleteExternalIndex As Boolean = True
    Dim deleteEFormsJob As Boolean = True
    Dim deleteBarcodeScannerJob As Boolean = True

    Dim blneFormskey As Boolean = False

    Dim allUserCount As Integer = 0
    Dim allUserCount_Ext As Integer = 0
    Dim allUserCount_Read As Integer = 0

    ''' <summary>
    ''' Both Hashtables are created empty when the instance is constructed, so their contents last
    ''' as long as the form.
    ''' </summary>
    Dim Rkeys As New Collections.Hashtable
    Dim Ekeys As New Collections.Hashtable

    Dim strFirstKey As String = ""
    Dim allUserCount_Conc As Integer = 0
    Dim blnNameKeyEnterd As Boolean = False
    Dim blnConvertUsertoConcurrent As Boolean = False

    Dim blnConcKeyEntered As Boolean = False
    Dim blnReadonlyKeyEntered As Boolean = False

    Friend WithEvents txtLast As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblLast As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtFirst As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblFirst As DevExpress.XtraEditors.LabelControl
    Friend WithEvents grpKey As DevExpress.XtraEditors.GroupControl
    Friend WithEvents cmdCancel As DevExpress.XtraEditors.SimpleButton

    ''' <summary>
    ''' Unlike strSerKey and strConcKey, this starts as Nothing; VB's = treats Nothing and "" as
    ''' equal, but calling a member such as Length on it before assignment would throw.
    ''' </summary>
    Dim strInputKey As String
    Dim strSerKey As String = ""
    Dim strConcKey As String = ""

    Friend WithEvents txtkey As DevExpress.XtraEditors.TextEdit
    Friend WithEvents btnContinueTrial As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents cmdAddKey As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents GridView1 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents GridView2 As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents grpKeys As DevExpress.XtraEditors.GroupControl
    Friend WithEvents gdKeys As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvKeys As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents grpFirstLast As DevExpress.XtraEditors.GroupControl

    ''' <summary>
    ''' Only declared; it stays Nothing until code assigns a dialog.
    ''' </summary>
    Dim connWait As DevExpress.Utils.WaitDialogForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CmdActivate As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents grpRegistration As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lblSpecify As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtHere As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblHere As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbHere As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents cmbCountry As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblCountry As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblEmail As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtEmail As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblContactName As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtContactName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblLicenceTo As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblNote As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbBussiType As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblTypeBusniss As DevExpress.XtraEditors.LabelControl
    Friend WithEvents txtLicenceto As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lblArrow As DevExpress.XtraEditors.LabelControl
    Friend WithEvents Label1 As DevExpress.XtraEditors.LabelControl

    Public Sub New(ByVal strModeTemp As String)
        ' The mode is stored before InitializeComponent, so handlers that fire while the controls
        ' are being set up already see it.
        strMode = strModeTemp
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is Nothing when the designer created no container-owned components. When
        ' disposing is False, the call comes from finalization, where other managed objects must
        ' not be touched.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on every path, so the base form always releases its handle and child controls.
        MyBase.Dispose(disposing)
    End Sub

End Class
