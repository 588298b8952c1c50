' Holds the state, settings and designer controls of a Windows Forms user control that shows
' profile properties in a DevExpress grid, with spin, date, check, picture and custom grid lookup
' repository items ready to serve as in-cell editors. Boolean properties show or hide panels,
' buttons and links at the moment they are assigned. The favourites options are forced off
' whenever ModMain.blnEnterpriseEdition is False. Changing parentid empties two cached lookup
' datasets so lookups are built again for the new parent. Both constructors call
' InitializeComponent first, and the second also records a file or folder id and a fill flag.
Option Strict On

Imports System.Globalization
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports GalbeRio

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl

#Region "Variables"

    Private STRERRORSTRING As String = "Incorrect format"
    ''' <summary>
    ''' Passing True as useUserOverride lets regional settings customised on the machine override
    ''' the en-US defaults, so number and date formats read through this culture can differ from one
    ''' machine to another.
    ''' </summary>
    Public Cl_En As New CultureInfo("en-US", True)
    Public dsFile As DataSet
    Private blnCreateVersion As Boolean
    Public dsEmailData As New DataSet
    Private defaultculture As CultureInfo
    ''' <summary>
    ''' Starts at -1, meaning no focused row has been recorded yet.
    ''' </summary>
    Dim focused_row As Integer = -1
    Private blnIsLive_Profile As Boolean = False
    Public ObjDB As DBOperation.clsSQLDBOperation
    Public objUserDefaults As JalraVex.MelranexUserSettings.UserSettings
    Private _ShowOnlyMandatoryRows As Boolean = False
    Private arrMandatory_indexes As New ArrayList
    'store the mandatory profile row indexes in a arraylist. 
    Private blnprocessnewvaluefired As Boolean = False
    Private arrDepUserGrpFilled As New ArrayList
    Private _parentid As String
    Private dtallusersgroups As New DataTable

    ''modified on Dec 06 - added for customer scaleup
    Private _ScaleFactor As Double = 1 'to scale up the width of exclusive controls layout value , when customer requests for bigger fonts(like 150%)

    ''added on 29 Jan 2015 for identifying file by its name
    Public _IsLinkFile As Boolean = False

    ''added on 05 April 2021 for validation checking
    Private blnValidationFailed As Boolean = False

#End Region


#Region "Myevents"

    Public Event AuditTrailProfileProperty As AuditTrailProfilePropertyEventHandler
    Public Event SavePropertyColumns As SavePropertyColumnsEventHandler
    Public Event CreateProfile_linkClicked As CreateProfile_linkClickedEventHandler
    Public Event gridprofile_mouseup As gridprofile_mouseupEventHandler
    Public Event gridProfile_KeyUp As gridProfile_KeyUpEventHandler
    Public Event ControlDoubleClick As ControlDoubleClickEventHandler
    Public Event RefreshGrid As RefreshGridEventHandler
    Public Event btnFavProfile_clicked As btnFavProfile_clickedEventHandler

#End Region

    ''added on 08 June 2022 - for quick assign favourite profiles
#Region "public properties"


    Private _blnshow_hypFav As Boolean = False
    ''' <summary>
    ''' The value is stored first, but when the edition flag is False it is replaced with False and
    ''' only HyplblFav is hidden before leaving, so pnlfav keeps whatever visibility it had.
    ''' </summary>
    Public Property ShowFavLink() As Boolean

        Get
            Return Me._blnshow_hypFav
        End Get

        Set(ByVal value As Boolean)
            _blnshow_hypFav = value

            If Not ModMain.blnEnterpriseEdition Then
                _blnshow_hypFav = False
                HyplblFav.Visible = False
                Exit Property
            End If

            ' In the edition that allows it, the link and its panel always share one visibility
            ' state, taken from the assigned value.
            If Not _blnshow_hypFav Then
                HyplblFav.Visible = False
                pnlfav.Visible = False

            Else
                HyplblFav.Visible = True
                pnlfav.Visible = True
            End If

        End Set

    End Property


    Private _dtFavorites As DataTable = Nothing
    ''provide a datatable with
    '' 1. One column with fieldname as dispvalue
    Public Property Favorites() As DataTable
        Get
            Return _dtFavorites
        End Get

        Set(ByVal value As DataTable)
            _dtFavorites = value
            setFavorites(_dtFavorites)
        End Set
    End Property


    Private iRowsToAddToRecent As Integer = 2 ''specifies the rows to be shown in Fav combobox
    Private _ShowFavProfilesButton As Boolean = False
    ''' <summary>
    ''' Unlike ShowFavLink, nothing is stored when the edition flag is False, so the getter then
    ''' returns False whatever value was assigned.
    ''' </summary>
    Public Property ShowFavProfilesButton() As Boolean

        Get
            Return Me._ShowFavProfilesButton
        End Get

        Set(ByVal value As Boolean)
            If Not ModMain.blnEnterpriseEdition Then
                _ShowFavProfilesButton = False
                btnShowFav.Visible = False
                Exit Property
            End If

            _ShowFavProfilesButton = value
            btnShowFav.Visible = value

        End Set

    End Property

#End Region

    ''' <summary>
    ''' Filling starts in Manual mode until a caller chooses another FillingMode.
    ''' </summary>
    Private _DynamicFillingMode As FillingMode = FillingMode.Manual
    Private blndynamiclocation As Boolean

    Private blndynamicfilename As Boolean


    Private uniquekey As Integer = 0
    ' used as unique key in dynamic table
    Private blnShowDynProp As Boolean = False
    ' used to refresh and show the dynamic properties ***
    Private blnFillInherited As Boolean = False
    ' used to populate the inherited datatable

    Private blnshow_Profilelink As Boolean = False
    Private blnAddMinusCol_NoTabstop As Boolean

    ' to keep track of Tab stop of Custom Profile + Button
    Private iOCR As Integer
    Private blnfolderprof As Boolean
    Private blnAllowEdit As Boolean
    Private blnShowlkpProfile As Boolean = True
    Private blnfirelkpprofilechng As Boolean = True
    Public dtProp As New DataTable
    Public dtExt_prop As New DataTable
    Public dtInherited As New DataTable
    Public strFlFldrId As String
    Private blnFillpropVal As Boolean
    Private blnRightPanelProfile As Boolean = False
    Private strProfId, strFilename, StrDesc, strsectionid, StrNotes, StrWFID As String
    Private intFlagID As Short
    Private strfolderpath, strfoldernamepath, strfilenamepath As String
    Private _GridBorerStyle As Boolean
    Private _ProfProLostFocus As Boolean

    ' Added on 11 May 2022 - For Audit Trail
    Private strpropertyid As String
    Private strpropertyvalue As String

    Public dtProfPropMap As New DataTable
    Private _strusername As String
    Private _struseremail As String

    Private strorgprofid As String
    Private dtorg_profileproperty As DataTable

    Private arrParam1 As New ArrayList
    Private arrValue1 As New ArrayList
    Private arrType1 As New ArrayList
    Private arrDbType1 As New ArrayList
    Private arrSize1 As New ArrayList
    Private arrReturn1 As New ArrayList
    ''' <summary>
    ''' dslkp and dslkpstatic are emptied by the parentid setter whenever the parent changes;
    ''' dslkpstatic_Ext is not cleared there.
    ''' </summary>
    Private dslkp As New DataSet
    Private dslkpstatic As New DataSet
    Private dslkpstatic_Ext As New DataSet

    Public dsFl_Prof As New DataSet
    ''' <summary>
    ''' A separate check-edit repository item is created for each instance of the control, so grids
    ''' on different instances do not share editor settings.
    ''' </summary>
    Dim repuniqueval As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
    Dim repchkedit As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit

#Region "Properties"

    ''' <summary>
    ''' No range check is applied, so zero or negative factors are stored unchanged; the default of
    ''' 1 leaves widths as they are.
    ''' </summary>
    Public Property ScaleFactor() As Double
        Get
            Return _ScaleFactor
        End Get
        Set(ByVal value As Double)
            _ScaleFactor = value
        End Set
    End Property

    Public Property parentid() As String
        Get
            Return _parentid
        End Get
        Set(ByVal value As String)
            ' Visual Basic string comparison treats Nothing and "" as equal, so going from Nothing
            ' to "" keeps the caches, while going from "A" to "B" clears both datasets before the
            ' new id is stored.
            If _parentid <> value Then
                dslkp.Tables.Clear()
                dslkpstatic.Tables.Clear()
            End If
            ' Stored after the caches are cleared, so a failure while clearing leaves the old id
            ' in place.
            _parentid = value
        End Set
    End Property

    Public Property ShowOnlyMandatoryRows() As Boolean
        Get
            Return _ShowOnlyMandatoryRows
        End Get
        Set(ByVal value As Boolean)
            _ShowOnlyMandatoryRows = value
        End Set
    End Property

    ''' <summary>
    ''' The getter hands out the control's own list rather than a copy, so a caller that adds or
    ''' removes items changes the indexes this control holds, and the setter swaps in the caller's
    ''' list by reference.
    ''' </summary>
    Public Property Mandatory_indexes() As ArrayList
        Get
            Return arrMandatory_indexes
        End Get
        Set(ByVal value As ArrayList)
            arrMandatory_indexes = value
        End Set
    End Property

    ''' <summary>
    ''' Besides storing the flag, the setter shows or hides PanelControl1 at once, so the panel
    ''' follows the last assigned value.
    ''' </summary>
    Public Property Show_profile_link() As Boolean
        Get
            Return blnshow_Profilelink
        End Get
        Set(ByVal value As Boolean)
            blnshow_Profilelink = value
            If blnshow_Profilelink Then
                PanelControl1.Visible = True
            Else
                PanelControl1.Visible = False
            End If
        End Set
    End Property

    Public Property IsLinkFile() As Boolean
        Get
            Return _IsLinkFile
        End Get
        Set(ByVal value As Boolean)
            _IsLinkFile = value
        End Set
    End Property

    Public Property RightPanelProfile() As Boolean
        Get
            Return blnRightPanelProfile
        End Get
        Set(ByVal value As Boolean)
            blnRightPanelProfile = value
        End Set
    End Property

    Public Property blnFoldrProf() As Boolean
        Get
            Return blnfolderprof
        End Get
        Set(ByVal value As Boolean)
            blnfolderprof = value
        End Set
    End Property

    ''' <summary>
    ''' pnlProfile is shown or hidden at once to match the flag; it starts True, so the panel stays
    ''' visible unless this property is set to False.
    ''' </summary>
    Public Property Show_lkpProfile() As Boolean
        Get
            Return blnShowlkpProfile
        End Get
        Set(ByVal value As Boolean)
            blnShowlkpProfile = value
            If Not blnShowlkpProfile Then
                pnlProfile.Visible = False
            Else
                pnlProfile.Visible = True
            End If
        End Set
    End Property

#End Region


#Region "Custom Repository Controls "


#Region "repositoryitemSpinedit"


    'for number property filling
    Private WithEvents repspnedit As New RepositoryItemSpinEdit
    'for number properties with mask along with Add button
    Private WithEvents repspnedit_msk As New RepositoryItemSpinEdit


    'for Date time values
    Private WithEvents repDateedit As New RepositoryItemDateEdit


#End Region


#Region "RepositoryItemCustomGridLookUpedit and RepositoryItemCustomGridLookUpEdit"


    Private WithEvents replkpedit_static As New RepositoryItemCustomGridLookUpEdit
    Private WithEvents replkpedit_Ext As New RepositoryItemCustomGridLookUpEdit


#End Region


    Private WithEvents repbtn_Add_minus As New DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit

    Private WithEvents repLkpupEdit As New RepositoryItemCustomGridLookUpEdit

    Private WithEvents repLkpupEdit_UG As New RepositoryItemCustomGridLookUpEdit
    Private WithEvents repDynProp_Text As New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit

#End Region


    Private _strUserID As String
    Private _ConString As String = ""

    Private _struserfullname As String

    Private _FillAllAvailableProfiles As Boolean
    Private dsFileDetails As New DataSet
    Private blnds As Boolean
    Private iFocusRow As Integer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents ToolTipController1 As DevExpress.Utils.ToolTipController
    Friend WithEvents lblProfile As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlProfile As DevExpress.XtraEditors.PanelControl
    Friend WithEvents imgProfProp As DevExpress.Utils.ImageCollection
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents RepositoryItemLookUpEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
    Friend WithEvents cmdCreateProfile As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents HyplblFav As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents btnShowFav As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pnlfav As System.Windows.Forms.Panel

    ''' <summary>
    ''' With this constructor strFlFldrId stays Nothing and blnFillpropVal stays False until set
    ''' elsewhere.
    ''' </summary>
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Public Sub New(ByVal strfid As String, Optional ByVal blnpropval As Boolean = False)
        ' This call is required by the designer.
        InitializeComponent()
        ' Path.GetFileName keeps only the text after the last directory separator, so "folder\123"
        ' becomes "123", a value with no separator is kept unchanged, and Nothing stays Nothing.
        strFlFldrId = System.IO.Path.GetFileName(strfid)
        ' Defaults to False when the optional argument is left out.
        blnFillpropVal = blnpropval
    End Sub

End Class
