' Holds the plugin's shared state and helpers inside AutoCAD. It builds a ribbon tab whose buttons
' all use one command handler type, and converts bitmaps for that ribbon. It keeps string
' hashtables of documents, checks through Check_MelraNexRunning before work, and answers
' permission questions from the database. CreateConnection must run before FileFolderRight,
' because it creates objdb from values in the current user's registry. Each method logs any
' exception, shows it when show_error is set, and then rethrows it.
Imports OpenVault
Imports System.Drawing
Imports System.IO
Imports System.Globalization
Imports DBOperation
Imports GalbeRio
Imports System.Reflection
Imports Microsoft.Win32
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.Windows

Module ModMain

    Public WithEvents objApplication As Autodesk.AutoCAD.ApplicationServices.Application
    ''' <summary>
    ''' Captured once when the module is first initialized, so it holds whichever document was
    ''' active at that moment; nothing in this module reassigns it.
    ''' </summary>
    Public WithEvents Doc As Autodesk.AutoCAD.ApplicationServices.Document = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument
    Public WithEvents doccol As DocumentCollection = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager
    Public blncheckin As Boolean
    Public appVersion As Double
    ''' <summary>
    ''' Both tables are meant to be filled and emptied through AddHashTableData and
    ''' RemoveHashTableData, which treat keys and values as strings.
    ''' </summary>
    Public ArrCheckOutDocument As New System.Collections.Hashtable
    Public ArrOpenDocument As New System.Collections.Hashtable
    Public CheckOutforEditFlag As Boolean
    Public Const MELRANEX_IDENTITY_SB As String = "MELRANEX_IDENTITY_SMB_V5.7"
    Public Const DVSB_MESSAGEFROM As String = "MELRANEX_TO_AUTOCAD"
    ''' <summary>
    ''' A fixed culture makes the upper-casing in RemoveHashTableData give the same result whatever
    ''' the user's regional settings are, for example for the Turkish dotted and dotless i.
    ''' </summary>
    Public Cl_En As New CultureInfo("en-US", True)
    Public IscheckinClick As Boolean = False
    Public save2DV As Boolean = False

    ''' <summary>
    ''' Each member's number equals the rightID that FileFolderRight sends to the stored procedure,
    ''' so the two must be kept in step.
    ''' </summary>
    Public Enum RIGHT
        LIST = 1
        PREVIEW = 2
        READ = 3
        NEWFILE = 4
        CREATEVERSION = 5
        UNDOCHECKOUT = 6
        OVERWRITEANDDELETE = 7
        CHANGESECURITY = 8
        CHANGEOWNER = 9
        NEWFOLDER = 10
        EXPORT = 11
        SETAVAILABLEPROFILE = 12
    End Enum
    Private currentUserID As String = ""
    Private securityID As String = ""
    Public version As String = ""
    ''' <summary>
    ''' Stays Nothing until CreateConnection has run; FileFolderRight uses it without checking.
    ''' </summary>
    Public objdb As DBOperation.clsSQLDBOperation
    Private sqlInstanceName, DBName, SApwd As String
    Private strConn As String
    Private DVsa As String
    Public StrTag As String
    ''' <summary>
    ''' arrParam and arrValue are parallel lists: the name at each index pairs with the value at the
    ''' same index. FileFolderRight replaces both on every call.
    ''' </summary>
    Public arrParam As ArrayList
    Public arrValue As ArrayList

    ''' <summary>
    ''' The ribbon items are created when the module loads but get their ids, text, images and
    ''' handlers only in createRibbon.
    ''' </summary>
    Public btnSave As RibbonButton = New RibbonButton
    Public panelSrc As RibbonPanelSource = New RibbonPanelSource
    Public panelsrc1 As RibbonPanelSource = New RibbonPanelSource
    Public gallery1 As RibbonGallery = New RibbonGallery()
    Public gallery2 As RibbonGallery = New RibbonGallery()
    Public btnCheckin As RibbonButton = New RibbonButton
    Public btnundoCheckout As RibbonButton = New RibbonButton
    Public btnSaveAsNewFile As RibbonButton = New RibbonButton
    Public btnCheckout As RibbonButton = New RibbonButton
    Public btnView As RibbonButton = New RibbonButton
    Public splitter As RibbonSlider = New RibbonSlider()

    Public Sub createRibbon()
        Try
            Dim ribbonCntrl As RibbonControl = New RibbonControl
            ' The tab is attached to the application's live ribbon obtained here, not to a
            ' standalone control.
            ribbonCntrl = ComponentManager.Ribbon
            Dim ribbonTab As RibbonTab = New RibbonTab
            ribbonTab.Title = "Melranex"
            ribbonTab.Id = "007"
            ribbonCntrl.Tabs.Add(ribbonTab)
            ' Making the tab active brings it to the front as soon as it is added.
            ribbonTab.IsActive = True
            panelSrc.Name = "My Panel"
            panelSrc.Title = "MELRANEX"
            panelSrc.Id = "MyPanelId"
            ''_____________________1st Gallery__________________________
            gallery1.Name = "MyGallery1"
            gallery1.Id = "MyGalleryId"
            ''_____________________2nd Gallery__________________________
            gallery2.Name = "MyGallery2"
            gallery2.Id = "MyGalleryId"
            ''________________________Save____________________________

            btnSave.Id = "btnSaveId"
            btnSave.IsToolTipEnabled = True
            btnSave.ToolTip = "Save"
            btnSave.Orientation = System.Windows.Controls.Orientation.Vertical
            btnSave.LargeImage = LoadImage(My.Resources.save)
            btnSave.Size = RibbonItemSize.Large
            btnSave.Text = "Save"
            ' Every button gets this same parameter and a new instance of the same handler type,
            ' so the parameter alone does not tell the buttons apart.
            btnSave.CommandParameter = "BigButtonCommand "
            btnSave.ShowText = True
            btnSave.CommandHandler = New dvCommandHandler()
            gallery1.Items.Add(btnSave)
            ''______________________Checkin___________________________

            btnCheckin.Id = "btnCheckinId"
            btnCheckin.IsToolTipEnabled = True
            btnCheckin.ToolTip = "CheckIn"
            btnCheckin.Orientation = System.Windows.Controls.Orientation.Vertical
            btnCheckin.LargeImage = LoadImage(My.Resources.mergePrev)
            btnCheckin.Size = RibbonItemSize.Large
            btnCheckin.Text = "CheckIn"
            btnCheckin.CommandParameter = "BigButtonCommand "
            ' CheckIn starts disabled, like Undo CheckOut and SaveAs. Only Save, CheckOut and View
            ' can be used right after the ribbon is built.
            btnCheckin.IsEnabled() = False
            btnCheckin.ShowText = True
            btnCheckin.CommandHandler = New dvCommandHandler()
            gallery1.Items.Add(btnCheckin)
            ''_________________Undo-Checkout______________________

            btnundoCheckout.Id = "btnundoCheckoutId"
            btnundoCheckout.IsToolTipEnabled = True
            btnundoCheckout.ToolTip = "Undo CheckOut"
            btnundoCheckout.Orientation = System.Windows.Controls.Orientation.Vertical
            btnundoCheckout.LargeImage = LoadImage(My.Resources.Document_Line_32)
            btnundoCheckout.Size = RibbonItemSize.Large
            btnundoCheckout.Text = "Undo CheckOut"
            btnundoCheckout.CommandParameter = "BigButtonCommand "
            btnundoCheckout.ShowText = True
            btnundoCheckout.IsEnabled() = False
            btnundoCheckout.CommandHandler = New dvCommandHandler()
            gallery1.Items.Add(btnundoCheckout)

            ' Every button is placed in gallery1, so this width is shared by six large buttons.
            gallery1.Width = 300.0
            panelSrc.Items.Add(gallery1)

            ''______________________Save Copy__________________________
            ''_______________________________________________________________
            btnSaveAsNewFile.Id = "btnSaveAsNewFile"
            btnSaveAsNewFile.IsToolTipEnabled = True
            btnSaveAsNewFile.ToolTip = "Save As New File"
            btnSaveAsNewFile.Orientation = System.Windows.Controls.Orientation.Vertical
            btnSaveAsNewFile.LargeImage = LoadImage(My.Resources.Floppy_Star_32__2_)
            btnSaveAsNewFile.Size = RibbonItemSize.Large
            btnSaveAsNewFile.Text = "SaveAs"
            btnSaveAsNewFile.CommandParameter = "BigButtonCommand "
            btnSaveAsNewFile.ShowText = True
            btnSaveAsNewFile.IsEnabled() = False
            btnSaveAsNewFile.CommandHandler = New dvCommandHandler()
            gallery1.Items.Add(btnSaveAsNewFile)

            ''________________________CheckOut to Edit_____________________
            btnCheckout.Id = "btnCheckout"
            btnCheckout.IsToolTipEnabled = True
            btnCheckout.ToolTip = "CheckOut To Edit"
            btnCheckout.Orientation = System.Windows.Controls.Orientation.Vertical
            btnCheckout.LargeImage = LoadImage(My.Resources.mergeNext)
            btnCheckout.Size = RibbonItemSize.Large
            btnCheckout.Text = "CheckOut"
            btnCheckout.CommandParameter = "BigButtonCommand "
            btnCheckout.ShowText = True
            btnCheckout.CommandHandler = New dvCommandHandler()
            gallery1.Items.Add(btnCheckout)
            ''________________________View______________________________
            btnView.Id = "btnView"
            btnView.IsToolTipEnabled = True
            btnView.ToolTip = "View"
            btnView.Orientation = System.Windows.Controls.Orientation.Vertical
            btnView.Size = RibbonItemSize.Large
            btnView.Text = "View"
            btnView.CommandParameter = "BigButtonCommand "
            btnView.ShowText = True
            btnView.CommandHandler = New dvCommandHandler()
            gallery1.Items.Add(btnView)

            ' The panel only wraps panelSrc. Items added to panelSrc or gallery1 become visible
            ' through it once it sits in the tab.
            Dim panel As RibbonPanel = New RibbonPanel
            panel.Source = panelSrc
            ribbonTab.Panels.Add(panel)
            Return
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            ' The logged text keeps the original stack trace, while the rethrown exception's trace
            ' starts from this line.
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' The ribbon needs WPF images, so the GDI+ bitmap is encoded as PNG into memory, which keeps
    ''' any transparency, and a BitmapImage is then built from that stream.
    ''' </summary>
    Public Function LoadImage(imageToLoad As System.Drawing.Bitmap) As System.Windows.Media.Imaging.BitmapImage

        Dim ABitmap As System.Drawing.Bitmap = imageToLoad
        Dim AMemoryStream As New System.IO.MemoryStream()
        ABitmap.Save(AMemoryStream, System.Drawing.Imaging.ImageFormat.Png)
        Dim ABitmapImage As New System.Windows.Media.Imaging.BitmapImage()
        ABitmapImage.BeginInit()
        ABitmapImage.StreamSource = AMemoryStream
        ABitmapImage.EndInit()
        Return ABitmapImage
    End Function
    ''' <summary>
    ''' Reading a missing key from a Hashtable returns Nothing instead of throwing, which lets the
    ''' check below act as a presence test.
    ''' </summary>
    Public Sub AddHashTableData(ByRef hashTbl As Hashtable, StrKet As String, strVal As String)
        Try
            ' A key that is already present keeps its old value and the new one is ignored. A key
            ' stored with a Nothing value also reads as absent here, and takes the new value.
            If hashTbl(StrKet) Is Nothing Then
                hashTbl(StrKet) = strVal
            End If
            Return
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' By default this removes by exact key. When blnVlaue is True it searches the values instead,
    ''' comparing them trimmed and upper-cased, and removes the first entry that matches. For
    ''' example, a stored value " c:\a.DWG " matches StrKet "C:\A.dwg".
    ''' </summary>
    Public Sub RemoveHashTableData(ByRef hashTbl As Hashtable, StrKet As String, Optional blnVlaue As Boolean = False)
        Dim vEnumerator As System.Collections.IDictionaryEnumerator
        Dim masterkey As String
        Try
            If blnVlaue Then
                vEnumerator = hashTbl.GetEnumerator
                ' The loop runs at most Count times, so the enumerator never moves past the last
                ' entry. A Nothing value makes ToString throw, and that exception is logged and
                ' rethrown.
                For i = 0 To (hashTbl.Count - 1)
                    vEnumerator.MoveNext()
                    If vEnumerator.Value.ToString.ToUpper(Cl_En).Trim = StrKet.ToUpper(Cl_En).Trim Then
                        masterkey = vEnumerator.Key
                        Exit For
                    End If
                Next
                ' The removal waits until the loop has ended, because changing the table during
                ' enumeration would invalidate the enumerator. At most one entry is removed, even
                ' if several values match.
                If Not masterkey Is Nothing Then
                    hashTbl.Remove(masterkey)
                End If
            Else
                ' Key mode is case-sensitive, because the Hashtable compares string keys exactly,
                ' unlike the value mode above.
                If Not hashTbl(StrKet) Is Nothing Then
                    hashTbl.Remove(StrKet)
                End If
            End If

            Return
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Returns False when Check_MelraNexRunning reports False. With blnMessage set to False the
    ''' warning is skipped, so callers can check silently.
    ''' </summary>
    Public Function check_DV_Before(Optional ByVal blnMessage As Boolean = True) As Boolean
        Try
            If Check_MelraNexRunning() = False Then
                If blnMessage Then
                    MessageBox.Show(String.Format(My.Resources.Resources.msg1, strDVTitleLongClient), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
                Return False
            End If
            Return True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Throw ex
        End Try
    End Function
    Public Function FileFolderRight(ByVal fid As String, ByVal FR As RIGHT, Optional ByVal UID As String = Nothing) As Boolean
        Dim rightID As Integer
        Try
            Dim displayMember As Object
            ' If the scalar returns this same user id, the user is a member of that group and is
            ' granted every right at once, without consulting the stored procedure.
            displayMember = objdb.cmdExecuteScalar("SELECT USERID FROM USERGROUP WHERE GROUPID='GR0001' AND USERID='" & UID.Replace("'", "''") & "'", False)
            If displayMember.ToString() = UID.ToString() Then
                Return True
            End If
            ' Each case maps a member to its own number, so the result equals CInt(FR). For
            ' example, RIGHT.EXPORT gives 11. A value outside 1 to 12 leaves rightID at 0.
            Select Case FR
                Case FR.LIST
                    rightID = 1
                Case FR.PREVIEW
                    rightID = 2
                Case FR.READ
                    rightID = 3
                Case FR.NEWFILE
                    rightID = 4
                Case FR.CREATEVERSION
                    rightID = 5
                Case FR.UNDOCHECKOUT
                    rightID = 6
                Case FR.OVERWRITEANDDELETE
                    rightID = 7
                Case FR.CHANGESECURITY
                    rightID = 8
                Case FR.CHANGEOWNER
                    rightID = 9
                Case FR.NEWFOLDER
                    rightID = 10
                Case FR.EXPORT
                    rightID = 11
                Case FR.SETAVAILABLEPROFILE
                    rightID = 12
            End Select
            arrParam = New ArrayList
            arrValue = New ArrayList
            arrParam.Add("FLFDID")
            arrValue.Add(fid)
            arrParam.Add("UID")
            If Not UID Is Nothing Then
                arrValue.Add(UID)
            End If
            arrParam.Add("SETEMPID")
            ' SETEMPID is always sent as a database NULL.
            arrValue.Add(System.DBNull.Value)
            arrParam.Add("RIGHTID")
            arrValue.Add(rightID)
            ' CInt of the scalar is then read as a Boolean: any non-zero result, such as 1, grants
            ' the right, and 0 denies it.
            If CInt(objdb.storeProcedureScalar("FILEFOLDERRIGHT", arrParam, arrValue)) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Reads the login, instance, database name and stored password from the current user's
    ''' registry key. It decrypts the password and builds a connection string with a fixed login
    ''' name, then replaces objdb.
    ''' </summary>
    Public Sub CreateConnection()

        Try
            ' The key is opened read-only, and the Using block closes it before the decryption and
            ' connection work.
            Using dvsbKey As RegistryKey = Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB", False)
                currentUserID = dvsbKey.GetValue("SYSLG")
                sqlInstanceName = dvsbKey.GetValue("SQLINSTANCENAME")
                DBName = dvsbKey.GetValue("DBNAME")
                SApwd = dvsbKey.GetValue("DBPWD")
            End Using
            ' The registry holds the password in encrypted form, so it is decrypted here before it
            ' goes into the connection string.
            SApwd = DecryptString(SApwd, "", False)
            strConn = GetSQLConnectionStringBuilder(sqlInstanceName, "DVSBSA", SApwd, DBName, "True", "True", Nothing, Nothing, "True")
            objdb = New clsSQLDBOperation(strConn)
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Throw ex
        End Try
    End Sub
End Module
