Imports System.IO
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports GalbeRio
Partial Public Class frmScanSettings
    Inherits DevExpress.XtraEditors.XtraForm

    Dim blnformloaded As Boolean = False
    Dim blnscansetting_loaded As Boolean = False
    ' just to store blank image
    Private WithEvents repPicImg As New RepositoryItemPictureEdit
    ' just to avoid keypress to rise on popcontainer edit
    Private WithEvents repPicEdit As New RepositoryItemPictureEdit
    ' edit in a popcotainer edit to avoid to leave edit on keypress
    Private WithEvents repPicDel As New RepositoryItemPictureEdit
    'to put check on the gridview for ADR section
    Private WithEvents chk As New RepositoryItemCheckEdit
    'to put textbox in grid to take name for DELETE

    Dim txtName As New RepositoryItemTextEdit
    Private WithEvents chkBrcd As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Dim blnrename As Boolean = False 'check if user click on pencile/rename (blnrename =True)
    Dim blnedit As Boolean = False 'edit or add new only in case of DVI files not in 1 page sepcefics/Batch
    Dim dtADR As New DataTable
    Dim dtscanSetting As New DataTable
    Dim arrbrcd As New ArrayList()
    Dim dtBarcode As New DataTable
    Private blncheckboxchecked As Boolean = False

    ''' <summary>
    ''' Starts a new scan setting from a copy of an existing one, or from the defaults, once the
    ''' user confirms the name dialog with OK.
    ''' </summary>
    Private Sub CopyFrom()
        Try
            objfrmnewscansettings = New frmNewScanSettings(objdb)
            If objfrmnewscansettings.ShowDialog() = Windows.Forms.DialogResult.OK Then
                spnBatBlnkPg.Enabled = False
                spnPgs.Enabled = False
                popBarcode.Enabled = False
                popADR.Enabled = False
                txtScanSetting.Visible = True
                lkpscansettings.Visible = False
                ' The chosen source id is put into the lookup before scanid is reset, so the form
                ' shows the copied values while the new setting is edited.
                scanid = objfrmnewscansettings.lkpscansettings.EditValue
                lkpscansettings.EditValue = scanid
                txtScanSetting.Text = objfrmnewscansettings.txtnName.Text
                ' "-1" is what comes back when no source setting was picked, so the fields get the
                ' default values instead.
                If scanid = "-1" Then
                    setdefaultvalues()
                End If
                ' From here scanid holds "-1", the same marker used for "no setting", so the copy
                ' is not tied to its source id.
                scanid = "-1"
                Enable_All()
                chkLocked.Enabled = True
                blnedit = True
                ' While the copy is being edited, Save and Cancel are the only buttons left
                ' enabled.
                btnnew.Enabled = False
                btnDelete.Enabled = False
                btnEdit.Enabled = False
                btnClose.Enabled = False
                btnSave.Enabled = True
                btnCancel.Enabled = True
            End If
        Catch ex As Exception
            ' Errors are always logged; the message box appears only when show_error is true, and
            ' otherwise the dialog stays as it was without notice.
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Only builds the controls; scanid, the tables and the user stay unset.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal scanid1 As String, ByRef dsscansetting As DataTable, ByRef dtadr1 As DataTable, ByVal blnIsAdmin1 As Boolean, ByVal strUserId1 As String, ByRef objdb As DBOperation.clsSQLDBOperation)
        InitializeComponent()
        objdb = objdb
        ' DataTable is a reference type, so the form works on the caller's own tables and changes
        ' to them show in the caller.
        dtscanSetting = dsscansetting
        scanid = scanid1
        dtADR = dtadr1
        blnIsAdmin = blnIsAdmin1
        strUserId = strUserId1
    End Sub
End Class
