Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports DBOperation
Imports DevExpress.XtraRichEdit
Imports GalbeRio.ModMain
Imports Microsoft.Win32

Partial Public Module MainModule

    <DllImport("kernel32.dll", CharSet:=CharSet.Auto, SetLastError:=True)>
    Private Function SetProcessWorkingSetSize(ByVal procHandle As IntPtr, ByVal min As IntPtr, ByVal max As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' The session start that the add-ins, the scanning station and the viewers run before they hand work to clsIPC: the
    ''' client's settings (HKCU Software\Melranex\DVSB: SYSLG the user, SQLINSTANCENAME, DBNAME, DBPWD) give the
    ''' connection as the add-ins' CreateConnection builds it; then the user's rights and defaults, the messages, the
    ''' file kinds, the stamp settings and the download folder.
    ''' </summary>
    Public Sub Main(ByVal args() As String)
        Cl_En = New CultureInfo("en-US")
        ScaleFactor = 1
        LocRM = New Resources.ResourceManager("DVImport.messages", GetType(MainModule).Assembly)
        Try
            Dim strInstance, strDBName, strPwd As String
            Using key As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB", False)
                strUserId = key.GetValue("SYSLG")
                strInstance = key.GetValue("SQLINSTANCENAME")
                strDBName = key.GetValue("DBNAME")
                strPwd = DecryptString(key.GetValue("DBPWD", ""), "", False)
            End Using
            ' Without a password (the stored one decrypts to none) there is no connection of its own: the session goes
            ' on with the one its host handed it, if any.
            Dim strConn As String = GetSQLConnectionStringBuilder(strInstance, "DVSBSA", strPwd, strDBName, "True", "True")
            If strConn IsNot Nothing Then
                objDB = New clsSQLDBOperation(strConn)
                JalraVex.mainmodule.ConnectionString = strConn
            End If
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
        Try
            blnIsAdmin = CBool(objDB.storeProcedureScalar("DBO.ISADMINUSER", New ArrayList From {"UID"}, New ArrayList From {strUserId}))
            Using cmd As New SqlClient.SqlCommand("SELECT USERNAME FROM USERMASTER WHERE USERID=@UID", objDB.sqlcon)
                cmd.Parameters.AddWithValue("@UID", strUserId)
                strUserName = CStr(cmd.ExecuteScalar() & "")
            End Using
            objUserDefaults = New JalraVex.MelranexUserSettings.UserSettings(strUserId, JalraVex.MelranexUserSettings.UserSettings.UseAt.Client)
            strDownloadPath = Path.Combine(CStr(objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.TemporaryLocation, Path.GetTempPath())), "Melranex")
            ArrListExtension = New ArrayList
            ' the icon keys (GetIconIDX) and their picker, which each window's file and folder lists add to
            IconArrayMain = New ArrayList
            iconCombo = New DevExpress.XtraEditors.Repository.RepositoryItemImageComboBox
            FillOfficeExtention()
            FillGDPictureSupoortedExtensions()
            FillAutoStampData()
            ' The state files the add-ins read at each open (GalbeRio FindXMlText, FindViewFileXmlValue): empty at first.
            CreateCheckOutXml()
            If Not File.Exists(ViewStatusFile) Then xmlWriteFirst("ViewStatusSB", ViewStatusFile)
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try
    End Sub

    ''' <summary>ViewStatusSB.xml: the documents the user viewed, by file id (the tag) and local path, as COStatusSB.XML holds the check-outs.</summary>
    Public ReadOnly Property ViewStatusFile As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Melranex\ViewStatusSB.xml"

    ''' <summary>Records a viewed document in ViewStatusSB.xml (its earlier entry replaced).</summary>
    Public Sub AddViewXML(ByVal strFileID As String, ByVal strLocal As String)
        Dim xml As New Xml.XmlDocument
        If Not File.Exists(ViewStatusFile) Then xmlWriteFirst("ViewStatusSB", ViewStatusFile)
        xml.Load(ViewStatusFile)
        If xml.DocumentElement.SelectSingleNode(strFileID) IsNot Nothing Then xml.DocumentElement.RemoveChild(xml.DocumentElement.SelectSingleNode(strFileID))
        xml.DocumentElement.AppendChild(xml.CreateElement(strFileID)).InnerText = strLocal
        xml.Save(ViewStatusFile)
    End Sub

    ''' <summary>The client's icon on a form.</summary>
    Public Sub LoadApplicationIcon(ByVal frm As Form)
        Try
            Dim ico As Stream = GetType(MainModule).Assembly.GetManifestResourceStream("DVImport.AppIconClient.ico")
            If ico IsNot Nothing Then frm.Icon = New Icon(ico)
            OptimizeMemory()
        Catch ex As Exception
            WriteLog(ex.ToString)
        End Try
    End Sub

    ''' <summary>The folder that checked-out documents go to: the user's FILEPATH setting, with a closing separator.</summary>
    Public Function SetChekoutPath(ByVal strPath As Object) As String
        Dim strFolder As String = If(strPath Is Nothing OrElse strPath.ToString = "", Path.Combine(Path.GetTempPath(), "Melranex"), strPath.ToString)
        If Not strFolder.EndsWith("\") AndAlso Not strFolder.EndsWith(Path.DirectorySeparatorChar) Then strFolder &= "\"
        Directory.CreateDirectory(strFolder)
        Return strFolder
    End Function

    ''' <summary>Which footers the document's first section has.</summary>
    Public Function HasFooter_DocFile(ByVal server As RichEditDocumentServer) As FooterType
        Dim sec As API.Native.Section = server.Document.Sections(0)
        Dim blnPrimary As Boolean = sec.HasFooter(API.Native.HeaderFooterType.Primary)
        Dim blnFirst As Boolean = sec.HasFooter(API.Native.HeaderFooterType.First)
        Dim blnEven As Boolean = sec.HasFooter(API.Native.HeaderFooterType.Even)
        If blnFirst AndAlso blnEven Then Return FooterType.DiffFirstPageDiffOddEven
        If blnFirst Then Return FooterType.DiffFirstPage
        If blnEven Then Return FooterType.DiffOddEven
        If blnPrimary Then Return FooterType.PrimaryFooter
        Return FooterType.NoFooter
    End Function
End Module
