Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("tortaDex.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Please Wait.....
        '''</summary>
        Friend ReadOnly Property App_Pleasewait() As String
            Get
                Return ResourceManager.GetString("App_Pleasewait", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Updating Databases...
        '''</summary>
        Friend ReadOnly Property App_UpdatingDB() As String
            Get
                Return ResourceManager.GetString("App_UpdatingDB", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Updating Databases........
        '''</summary>
        Friend ReadOnly Property App_UpdatingDB10() As String
            Get
                Return ResourceManager.GetString("App_UpdatingDB10", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Description.
        '''</summary>
        Friend ReadOnly Property colDesc() As String
            Get
                Return ResourceManager.GetString("colDesc", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to ObjectID.
        '''</summary>
        Friend ReadOnly Property colID() As String
            Get
                Return ResourceManager.GetString("colID", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Collecting Files........
        '''</summary>
        Friend ReadOnly Property Collect_file() As String
            Get
                Return ResourceManager.GetString("Collect_file", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Name.
        '''</summary>
        Friend ReadOnly Property colName() As String
            Get
                Return ResourceManager.GetString("colName", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Name &amp; Path.
        '''</summary>
        Friend ReadOnly Property colNamePath() As String
            Get
                Return ResourceManager.GetString("colNamePath", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Path.
        '''</summary>
        Friend ReadOnly Property colPath() As String
            Get
                Return ResourceManager.GetString("colPath", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Downloading SQL script...
        '''</summary>
        Friend ReadOnly Property DownloadSQL() As String
            Get
                Return ResourceManager.GetString("DownloadSQL", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Large file processing...please wait.
        '''</summary>
        Friend ReadOnly Property LargeFile() As String
            Get
                Return ResourceManager.GetString("LargeFile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Download the latest MelraNexVersion.zip file (size over 3 GB) from the Resource DVD or from the download link, unzip, and start the update process from the MelraNex application data folder, to update the server..
        '''</summary>
        Friend ReadOnly Property M1() As String
            Get
                Return ResourceManager.GetString("M1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to This update includes several major enhancements, improvements and patches, this update is mandatory and requires special attention since there are major changes to the database structure. Please ensure that all old MelraNex users have lodged their timesheets and logged out from the system. Make sure that all users are aware of this update prior to beginning the update process..
        '''</summary>
        Friend ReadOnly Property M10() As String
            Get
                Return ResourceManager.GetString("M10", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Please ensure you have exited all MelraNex users.
        '''</summary>
        Friend ReadOnly Property M11() As String
            Get
                Return ResourceManager.GetString("M11", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Copy the zip file to the MelraNex installation folder and extract (unzip) the contents into the installation folder..
        '''</summary>
        Friend ReadOnly Property M2() As String
            Get
                Return ResourceManager.GetString("M2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Ensure that you close all MelraNex related applications (such as the MelraNex Synchronization Service, MelraNex Administrator, MelraNex printer monitor, MelraNex Edit, MelraNex Address Service etc).
        '''</summary>
        Friend ReadOnly Property M3() As String
            Get
                Return ResourceManager.GetString("M3", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Please check the connection strings before performing the update.
        '''</summary>
        Friend ReadOnly Property M4() As String
            Get
                Return ResourceManager.GetString("M4", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Update will download all Microsoft SQL scripts.
        '''</summary>
        Friend ReadOnly Property M5() As String
            Get
                Return ResourceManager.GetString("M5", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Update will backup the main and dependent databases prior to commencing the update.
        '''</summary>
        Friend ReadOnly Property M6() As String
            Get
                Return ResourceManager.GetString("M6", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Update will download Standard files from the FTP server.
        '''</summary>
        Friend ReadOnly Property M7() As String
            Get
                Return ResourceManager.GetString("M7", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Update will import and run SQL scripts for both master and dependent databases.
        '''</summary>
        Friend ReadOnly Property M8() As String
            Get
                Return ResourceManager.GetString("M8", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to On completion please log into the MelraNex and verify that the upgrade script has completed successfully.
        '''</summary>
        Friend ReadOnly Property M9() As String
            Get
                Return ResourceManager.GetString("M9", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property rotate() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("rotate", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized resource of type System.Drawing.Bitmap.
        '''</summary>
        Friend ReadOnly Property tick() As System.Drawing.Bitmap
            Get
                Dim obj As Object = ResourceManager.GetObject("tick", resourceCulture)
                Return CType(obj,System.Drawing.Bitmap)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Update Database.
        '''</summary>
        Friend ReadOnly Property Title() As String
            Get
                Return ResourceManager.GetString("Title", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to  Database Update Details.
        '''</summary>
        Friend ReadOnly Property Title1() As String
            Get
                Return ResourceManager.GetString("Title1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Read the navigation pane for detailed update information and instructions. This upgrade includes several major enhancements and improvements. You should read the detailed update information BEFORE commencing with the update process..
        '''</summary>
        Friend ReadOnly Property UL1() As String
            Get
                Return ResourceManager.GetString("UL1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to Validating MS SQL Server version..
        '''</summary>
        Friend ReadOnly Property ValidateSQLVersion() As String
            Get
                Return ResourceManager.GetString("ValidateSQLVersion", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Looks up a localized string similar to The current database server version is not compatible for the system update. Please install version &apos;19.0 &apos; and above before proceeding to update the database..
        '''</summary>
        Friend ReadOnly Property VersionMismatch() As String
            Get
                Return ResourceManager.GetString("VersionMismatch", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
