' Wraps the frmImport form as a reusable file-open dialog. The constructor sets a title, icon and
' default folder and fills a two-column table of file filters, and the properties adjust these
' before the dialog is shown. FilterPattern parses "pattern|label" pairs into that table and
' always puts the all-files row last when ShowAllFiles is on. showOpenDialog builds a fresh form,
' copies the settings and the filter table onto it, applies a skin, shows it modally and, on OK,
' returns the selected paths. The form is disposed after every call.
Imports GalbeRio.ModMain
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraTreeList.Columns


Public Class clsOpenDialog

#Region "Variable"
    Private strMainTitle As String
    Private strMainDefaultLoc As String
    Private iconMain As Icon
    ''' <summary>
    ''' Copied to the form's file list, so multiple selection is on unless the caller turns it off
    ''' before showing the dialog.
    ''' </summary>
    Private blnMultiSelect As Boolean = True
    Public strNewDefaultLoc As String
    Private strPattern As String
    Private dtTable As New DataTable
    ''' <summary>
    ''' Column 0 holds the wildcard pattern, which is the lookup's value; column 1 holds the label,
    ''' which is its display text.
    ''' </summary>
    Private colExt As New DataColumn
    Private colName As New DataColumn
    Private dtRow As DataRow
    Private frmImport As frmImport

    ''' <summary>
    ''' FilterPattern reads this flag when it is assigned, so it must be set before FilterPattern to
    ''' have an effect.
    ''' </summary>
    Private _ShowAllFiles As Boolean = True
#End Region

    ''' <summary>
    ''' A folder that does not exist falls back to the user's Desktop, so the stored default
    ''' location is always a folder that existed when it was set.
    ''' </summary>
    Public Sub New(ByVal strDefaultLoc As String)
        strMainTitle = My.Resources.Title
        strMainDefaultLoc = strDefaultLoc
        If IO.Directory.Exists(strMainDefaultLoc) = False Then
            strMainDefaultLoc = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        End If
        iconMain = SystemIcons.WinLogo

        dtTable.Clear()
        dtTable.Columns.Clear()

        colExt.ColumnName = "colExt"
        colName.ColumnName = "colName"
        dtTable.Columns.Add(colExt)
        dtTable.Columns.Add(colName)

        ' Runs the FilterPattern setter once, so a new dialog starts with just the all-files row.
        FilterPattern = "*.*|" & My.Resources.Filter_AllFiles

    End Sub

#Region "Properties"
    Public Property Title() As String
        Get
            Return strMainTitle
        End Get
        Set(ByVal value As String)
            strMainTitle = value
        End Set
    End Property
    Public Property Icon() As Icon
        Get
            Return iconMain
        End Get
        Set(ByVal value As Icon)
            iconMain = value
        End Set
    End Property
    Public Property DefaultLoaction() As String
        Get
            Return strMainDefaultLoc
        End Get
        Set(ByVal value As String)
            ' Uses the same Desktop fallback as the constructor.
            If IO.Directory.Exists(value) = True Then
                strMainDefaultLoc = value
            Else
                strMainDefaultLoc = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Changing this alone does not add or remove the all-files row; only the next FilterPattern
    ''' assignment rebuilds the table.
    ''' </summary>
    Public Property ShowAllFiles() As Boolean
        Get
            Return _ShowAllFiles
        End Get
        Set(ByVal value As Boolean)
            _ShowAllFiles = value
        End Set
    End Property

    Public Property Multiselect() As Boolean
        Get
            Return blnMultiSelect
        End Get
        Set(ByVal value As Boolean)
            blnMultiSelect = value
        End Set
    End Property

    Public Property FilterPattern() As String
        Get
            Return strPattern
        End Get
        Set(ByVal value As String)
            strPattern = value
            ' The string must alternate pattern and label with an even number of parts, because
            ' each step reads the part at i + 1.
            Dim varlist() As String = strPattern.Split("|")
            dtTable.Rows.Clear()
            For i As Int16 = 0 To varlist.Length - 1 Step 2
                ' A "*.*" entry from the caller is dropped so the all-files row appears only once.
                ' For example, "*.txt|Text|*.*|All" keeps just the *.txt row, and the row below
                ' supplies "*.*".
                If varlist(i) <> "*.*" Then
                    dtRow = dtTable.NewRow
                    dtRow(0) = varlist(i)
                    dtRow(1) = varlist(i + 1)
                    dtTable.Rows.Add(dtRow)
                End If
            Next
            ' The all-files label comes from resources, not from the caller's string, and is
            ' always the last row.
            If ShowAllFiles Then
                dtRow = dtTable.NewRow
                dtRow(0) = "*.*"
                dtRow(1) = My.Resources.Filter_AllFiles
                dtTable.Rows.Add(dtRow)
            End If

        End Set
    End Property
#End Region

    ''' <summary>
    ''' Apply the user skin theme to the dialog.
    ''' </summary>
    ''' <param name="frm">Selected form</param>
    ''' <param name="strskinname">Name of user skin Theme</param>
    ''' <remarks></remarks>
    Public Sub SkinSettings(ByVal frm As DevExpress.XtraEditors.XtraForm, ByVal strskinname As String)
        Try
            frm.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Skin
            ' VB string equality treats Nothing as equal to "", so a null skin name also falls
            ' back to "Modern".
            If strskinname = "" Then
                strskinname = "Modern"
            End If
            ' Matches the friendly names case-insensitively; for example, "default dark classic"
            ' becomes "DEFAULT DARK CLASSIC" and maps to "DevExpress Dark Style". Any other name
            ' is passed through unchanged as a skin name.
            If strskinname.ToUpper(Cl_En) = "DEFAULT CLASSIC" Then
                frm.LookAndFeel.SkinName = "DevExpress Style"
            ElseIf strskinname.ToUpper(Cl_En) = "DEFAULT DARK CLASSIC" Then
                frm.LookAndFeel.SkinName = "DevExpress Dark Style"
            ElseIf strskinname.ToUpper(Cl_En) = "MODERN" Then
                frm.LookAndFeel.SkinName = "WXI"
            Else
                frm.LookAndFeel.SkinName = strskinname
            End If
            ' Turning off the default look and feel makes the form use the skin set here rather
            ' than the application-wide one.
            frm.LookAndFeel.UseDefaultLookAndFeel = False
            frm.LookAndFeel.UseWindowsXPTheme = False
            OptimizeMemory()
        Catch exp As Exception
            GalbeRio.WriteLog(exp.ToString())
            If GalbeRio.show_error = True Then
                MessageBox.Show(exp.ToString)
            End If
        End Try

    End Sub
    ''' <summary>
    ''' Show Open Dialog Box
    ''' </summary>
    ''' <param name="skn">Theme</param>
    ''' <returns>Arraylist of Selected Files</returns>
    ''' <remarks></remarks>
    Public Function showOpenDialog(ByVal skn As String) As ArrayList
        ' Returns Nothing when the user cancels or an exception is caught, because the result is
        ' assigned only after OK.
        Try
            Me.frmImport = New frmImport

            Me.frmImport.Text = Title
            Me.frmImport.Icon = Icon
            Me.frmImport.DefaultLocation = DefaultLoaction
            Me.frmImport.FileListView.MultiSelect = Multiselect

            SkinSettings(Me.frmImport, skn)
            Me.frmImport.lkupFileType.Properties.DataSource = dtTable
            Me.frmImport.lkupFileType.Properties.DisplayMember = dtTable.Columns(1).ToString
            Me.frmImport.lkupFileType.Properties.ValueMember = dtTable.Columns(0).ToString
            Me.frmImport.lkupFileType.Properties.ShowHeader = False
            Me.frmImport.lkupFileType.Properties.ShowFooter = False
            ' With text editing disabled, the user can only choose a filter from the list.
            Me.frmImport.lkupFileType.Properties.TextEditStyle = TextEditStyles.DisableTextEditor
            ' Sizes the drop-down to the row count so every filter shows without scrolling.
            Me.frmImport.lkupFileType.Properties.DropDownRows = dtTable.Rows.Count
            Me.frmImport.StartPosition = FormStartPosition.CenterScreen
            Me.frmImport.ShowInTaskbar = True
            OptimizeMemory()
            If Me.frmImport.ShowDialog = DialogResult.OK Then
                showOpenDialog = strPath
                ' The public default location is updated only on OK and keeps its old value on
                ' cancel.
                strNewDefaultLoc = Me.frmImport.strNewDefaultLoc
            End If
            OptimizeMemory()
        Catch exp As Exception
            GalbeRio.WriteLog(exp.ToString())
            If GalbeRio.show_error = True Then
                MessageBox.Show(exp.ToString)
            End If
        Finally
            ' Disposing and clearing the form in Finally means each call builds a new form, and
            ' none is kept after an error.
            If Me.frmImport IsNot Nothing Then
                Me.frmImport.Dispose()
                Me.frmImport = Nothing
            End If
        End Try


    End Function
   
End Class
