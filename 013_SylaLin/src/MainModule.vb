Imports DBOperation
Imports JalraVex

''' <summary>
''' The scanning station's session module. The session itself (database, user, rights, settings, messages) is the
''' client's, set up by DVImport.MainModule.Main: the members here are that session under the names this program
''' reads, and the few values that are the station's own.
''' </summary>
Partial Public Module MainModule
    ''' <summary>
    ''' Separator of the fields of a barcode rule (SCAN_BARCODE.RULE): not strProfile_Sep, which joins the job's rules
    ''' when it is saved.
    ''' </summary>
    Public strseparator_2 As String = GalbeRio.ModMain.strEmailRule_Sep
    Public dsSecurityRight As DataSet
    ''' <summary>The client's name for the scanning station's messages.</summary>
    Public Const MELRANEX_IDENTITY_SB As String = "MELRANEX_IDENTITY_SMB_V5.7"
    ' State of a delete through clsDeleteFileFolders, read by the scanner window afterwards (blnGlbCheckRights: False
    ' once DELETEFILEFOLDER refused the right, until A128 has told it).
    Public blnDeleteFailed As Boolean
    Public blnGlbCheckRights As Boolean = True
    Public ExistMessage As Boolean
    Public objProg As Object
    Public blnIsSpellCheckEnabled As Boolean

    Public Property objdb As clsSQLDBOperation
        Get
            Return DVImport.MainModule.objDB
        End Get
        Set(value As clsSQLDBOperation)
            DVImport.MainModule.objDB = value
        End Set
    End Property

    Public Property objUserDefaults As MelranexUserSettings.UserSettings
        Get
            Return DVImport.MainModule.objUserDefaults
        End Get
        Set(value As MelranexUserSettings.UserSettings)
            DVImport.MainModule.objUserDefaults = value
        End Set
    End Property

    Public ReadOnly Property Cl_En As Globalization.CultureInfo
        Get
            Return DVImport.MainModule.Cl_En
        End Get
    End Property

    Public Property dsFile As DataSet
        Get
            Return DVImport.MainModule.dsFile
        End Get
        Set(value As DataSet)
            DVImport.MainModule.dsFile = value
        End Set
    End Property

    Public ReadOnly Property blnshowbarcode As Boolean
        Get
            Return GalbeRio.ModMain.blnshowbarcode
        End Get
    End Property

    ''' <summary>The scanner window's size and place ("width,height,left,top,state"), kept in the user's settings.</summary>
    Public Property ScannerSize As String
        Get
            Return GalbeRio.XMLFlags.getXml("ScannerSize")
        End Get
        Set(value As String)
            GalbeRio.XMLFlags.editXml("ScannerSize", value)
        End Set
    End Property

    Public ReadOnly Property strSkinName As String
        Get
            Return DevExpress.LookAndFeel.UserLookAndFeel.Default.SkinName
        End Get
    End Property

    Public Sub LoadApplicationIcon(ByVal frm As Form)
        DVImport.MainModule.LoadApplicationIcon(frm)
    End Sub

    ''' <summary>The next id of a table's key: prefix and a number of digits (SC000001 ...), from the highest one in use.</summary>
    Public Function GETMAXNO(ByVal strTable As String, ByVal strPrefix As String, ByVal intDigits As Integer) As String
        Dim col As String = If(strTable.ToUpper(Cl_En) = "SCANSETTING", "SCAN_SETTING_ID", strTable & "ID")
        Dim tbl As String = If(strTable.ToUpper(Cl_En) = "SCANSETTING", "SCAN_SETTING", strTable)
        Dim max As Object = objdb.cmdExecuteScalar("SELECT MAX(" & col & ") FROM " & tbl)
        Dim n As Integer = 0
        If max IsNot Nothing AndAlso Not IsDBNull(max) AndAlso max.ToString.Length > strPrefix.Length Then n = CInt(max.ToString.Substring(strPrefix.Length))
        Return strPrefix & (n + 1).ToString.PadLeft(intDigits, "0"c)
    End Function

    Public Function SecurityTableSchema() As DataTable
        Dim dtSecurity As New DataTable("SECURITY")
        dtSecurity.Columns.Add("SECURITYID")
        dtSecurity.Columns.Add("USERID")
        dtSecurity.Columns.Add("URIGHTS")
        dtSecurity.PrimaryKey = New DataColumn() {dtSecurity.Columns("SECURITYID"), dtSecurity.Columns("USERID")}
        Return dtSecurity
    End Function

    ''' <summary>
    ''' The scanning station's start: the client's session (009's Main: user, rights, settings, database), then the
    ''' scanner window.
    ''' </summary>
    <STAThread()>
    Public Sub Main()
        Application.EnableVisualStyles()
        DVImport.MainModule.Main(New String(0) {})
        Application.Run(New frmgdpict_scanner(objdb))
    End Sub

    Public Function Message(ByVal Tag As String) As String
        Return DVImport.MainModule.Message(Tag)
    End Function

    Public Sub WaitCursor()
        DVImport.MainModule.WaitCursor()
    End Sub

    Public Sub DefaultCursorSB()
        DVImport.MainModule.DefaultCursorSB()
    End Sub

    Public Function IsCabinetRestricted(ByVal CabinetID As String) As Boolean
        Return DVImport.MainModule.IsCabinetRestricted(CabinetID)
    End Function

    Public Sub setSpellCheckProperties(ByRef spellcheckerDV As DevExpress.XtraSpellChecker.SpellChecker)
        DVImport.MainModule.setSpellCheckProperties(spellcheckerDV)
    End Sub

    Public Function IsFileFolderExistByPath(ByVal strPath As String) As Boolean
        Dim id As Object
        Using cmd As New SqlClient.SqlCommand("SELECT DBO.IDFROMPATH(@PATH)", objdb.sqlcon)
            cmd.Parameters.AddWithValue("@PATH", strPath)
            id = cmd.ExecuteScalar()
        End Using
        Return id IsNot Nothing AndAlso Not IsDBNull(id) AndAlso id.ToString <> ""
    End Function
End Module
