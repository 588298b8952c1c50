' Sets up the dialog for creating or editing one PROPERTIES row and its PROPERTYVALUE list. The
' constructor records the save mode and property ID, and Load reads them back to choose between
' fresh defaults and values from the database. The shared fields hold the loaded state for the
' form's other partial parts.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors


Partial Public Class frmAddProperties
    Inherits DevExpress.XtraEditors.XtraForm
    Dim dbType As String = ""
    Dim strmasktype_org As String = ""
    Dim serverName_1 As String = ""
    Dim uName As String = ""
    Dim uPass As String = ""

    Public dsnName As String = ""

    Public strPropFinal As String = ""
    Dim dtDSN As New DataTable
    Dim dsprop As New Data.DataSet
    Dim blnsetrelation As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The mode and ID are stored before InitializeComponent, so the Load handler sees them.
    ''' </summary>
    Public Sub New(intSaveMode As Short, Optional strPropID As String = "PR0000")
        Me.intSaveMode = intSaveMode
        Me.strPropID = strPropID
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Fills the type lists (data types for typed values, kinds of automatic value, as Save_Data_New reads them by
    ''' index), the saved connections, and in edit mode (intSaveMode 1) the index in strPropID: its texts, its kind
    ''' by PROPERTYFLAG (1 typed, 0 list of values, 3 automatic), its mask and its values. dsprop holds the list
    ''' values as PROPERTYVALUE's columns (PID, PROPERTYID, PROPERTYVALUE), empty for a new index.
    ''' </summary>
    Private Sub frmAddProperties_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            ' Recreating all four lists on each load keeps entries from an earlier load from
            ' carrying over.
            arrold = New ArrayList : arrnew = New ArrayList : arradd = New ArrayList : arrrmv = New ArrayList
            ' The two types are added only while the list holds exactly one item, and cmbDynamic
            ' is filled only when empty, so a repeated Load does not duplicate entries.
            If cmbData.Properties.Items.Count = 1 Then cmbData.Properties.Items.AddRange(New Object() {"Numeric", "Date"})
            If cmbDynamic.Properties.Items.Count = 0 Then cmbDynamic.Properties.Items.AddRange(New Object() {"Text", "Numeric", "Date", "Users/Groups"})
            fillcmbDSNlilst()
            ' The values table is bound before the mode check, so the list box is bound in both
            ' modes.
            dsprop = New DataSet : dsprop.Tables.Add(ParamTable("SELECT PID,PROPERTYID,PROPERTYVALUE FROM PROPERTYVALUE WHERE PROPERTYID=@P0", If(strPropID, "")))
            lbxValue.DataSource = dsprop.Tables(0)
            lbxValue.DisplayMember = "PROPERTYVALUE"
            lbxValue.ValueMember = "PID"
            ' New mode clears the type state, selects the first entries and skips the database
            ' read.
            If intSaveMode = 0 Then
                strDataType = ""
                strcmbdatatxt = ""
                cmbData.SelectedIndex = 0
                rdgprop.SelectedIndex = 0
                Exit Sub
            End If
            ' Rows(0) throws when no row matches; the Catch below logs that.
            Dim r As DataRow = ParamTable("SELECT PROPERTYNAME,PROPERTYDESC,DATATYPE,PROPERTYFLAG,MASKID,UNIQUEVAL,DYNAMIC_TAGS,LOCKED,INHERITED FROM PROPERTIES WHERE PROPERTYID=@P0", strPropID).Rows(0)
            txtProperty.Text = r("PROPERTYNAME").ToString
            txtDesc.Text = r("PROPERTYDESC").ToString
            strDataType = r("DATATYPE").ToString
            chkUniqueVal.Checked = CBool(r("UNIQUEVAL"))
            chkInherit.Checked = CBool(r("INHERITED"))
            maskid = r("MASKID").ToString
            OLDMASKID = maskid
            ' ISNULL over MAX always yields one row, so an unmatched MASKID shows "-1" instead of
            ' raising.
            If maskid <> "" Then txtMask.Text = CStr(ParamTable("SELECT ISNULL(MAX(MASKNAME), '-1') FROM MASK WHERE MASKID=@P0", maskid).Rows(0)(0))
            ' The type combo starts at its first item; only the Case Else branch selects the
            ' stored type.
            cmbData.SelectedIndex = 0
            Select Case r("PROPERTYFLAG").ToString
                Case "0"
                    rdgprop.SelectedIndex = 1
                Case "3"
                    rdgprop.SelectedIndex = 2
                    ' A stored "UserGroup" maps to the display text "Users/Groups"; other types
                    ' match by name.
                    cmbDynamic.SelectedItem = If(strDataType = "UserGroup", "Users/Groups", strDataType)
                    If cmbDynamic.SelectedIndex = 0 Then txtDynText.Text = r("DYNAMIC_TAGS").ToString
                    chkdynlock.Checked = CBool(r("LOCKED"))
                Case Else
                    strcmbdatatxt = strDataType
                    cmbData.SelectedItem = strDataType
                    rdgprop.SelectedIndex = 0
            End Select
            ' Only the Case Else branch assigns strcmbdatatxt, so this keeps it non-null for the
            ' other flags.
            If strcmbdatatxt Is Nothing Then strcmbdatatxt = ""
            LoadPropertyValues_Data()
        Catch ex As Exception
            ' Errors are always logged, but shown only when show_error is True.
            WriteLogServer(ex.ToString)
            If show_error = True Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
End Class
