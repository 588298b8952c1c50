Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports GdPicture10
Imports System.Runtime.InteropServices

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmAddFileFolder
    Inherits DevExpress.XtraEditors.XtraForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmbIcon As ImageComboBoxEdit
    Friend WithEvents LabelControl2 As LabelControl
    Friend WithEvents lblWF As LabelControl
    Friend WithEvents lkupWF As LookUpEdit
    Friend WithEvents txtNotes As TextEdit
    Friend WithEvents LabelControl3 As LabelControl
    Friend WithEvents ImgFlag As DevExpress.Utils.ImageCollection
    Friend WithEvents splitLeft As SplitterControl
    Friend WithEvents XtraScrollableControl1 As DevExpress.XtraEditors.XtraScrollableControl
    Friend WithEvents ImageCollection1 As DevExpress.Utils.ImageCollection
    Friend WithEvents rdgFiling As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents PanelControl1 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents pnlmiddle As DevExpress.XtraEditors.PanelControl
    Friend WithEvents ValvoTix1 As valvoTix.valvoTix
    Friend WithEvents DvPDFViewer1 As EvneTor.PDFViewer
    ''' <summary>
    ''' DefaultLookAndFeel sets the skin for every DevExpress control in the application that uses
    ''' the default look and feel, not only for the controls on this form.
    ''' </summary>
    Friend WithEvents DefaultLookAndFeel_Skins As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents DockManager1 As DockManager
    Friend WithEvents dcpnlPreview As DockPanel
    Friend WithEvents DockPanel1_Container As ControlContainer
    Friend WithEvents btnPreview As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents SpellChecker1 As DevExpress.XtraSpellChecker.SpellChecker
    Friend WithEvents DvFilenameTemplate1 As dvFilenameTemplate.dvFilenameTemplate
    Friend WithEvents DvFilenameTemplateListing1 As dvFilenameTemplateListing.dvFilenameTemplateListing
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' Short holds up to 32767. That is enough for extended Windows paths of about 32767
    ''' characters, but assigning a longer length throws an OverflowException under default overflow
    ''' checking.
    ''' </summary>
    Public intFolderPathLength As Short

    Private intFileCount As Integer
    Private intFolderCount As Integer
    Private focusedcontrol As Object

    Private blnZoneOCR As Boolean
    Private ocrtext As String

    Private strProfID As String                                     ' used to always retain the profile no on clicking apply button and the value of lookup changes

    Public strFolderHeader As String                                'headerof the folder(to which the files/folder were imported)in the import form
    Private strFullParentIDPath As String                          'fullparentidpath of the folder to which the files/folder were imported

    Private blnOpenDialog As Boolean                               'This boolean flag is used to identify dialogueless clipboard import

    Private blnOCRFolder As Boolean    'If the current import files belong to OCR folder, there must be a flag to
    ' indicate. If the flag is set, then if you press 'Delete key' then the file icon must change to OCR color

    Private WithEvents lkpProperty As RepositoryItemLookUpEdit 'Lookup repository
    ''' <summary>
    ''' Being WithEvents, reassigning this field moves any Handles-bound event handlers from the old
    ''' editor to the new one. Setting it to Nothing detaches them.
    ''' </summary>
    Private WithEvents lkpEdit As LookUpEdit

    Private blnAddinsProfile As Boolean

    Private m_main_Img As Integer

    Private sectionID As String                               ' set the sectionID from profile form by the user
    Private blnSection As Boolean
    Private impFrom As ImportFrom
    Private strAddinsMsg As String

    Private WithEvents openDLGSMB As OpenVault.frmOpenvault         'the dialog to show when SMB import is chosen
    Private strSectionIn As String
    Private crntcursor As Cursor
    Private ifocusrowhandle As Integer
    ''' <summary>
    ''' In VB.NET one As clause covers every name in the list, so both dtTree1 and dt are DataTable.
    ''' Both start as Nothing until something assigns them.
    ''' </summary>
    Private dtTree1 As DataTable
    Private WinModeOpened As WinMode

    ' ID of last imported file
    Private _LastImportFileID As String

    ''' <summary>
    ''' CreateIconIndirect returns IntPtr.Zero when it fails. On success the handle is owned here
    ''' and must be freed with DestroyIcon, because the garbage collector never frees it. The colour
    ''' and mask bitmaps passed in through ICONINFO are copied, so the caller must still free them
    ''' with DeleteObject.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="CreateIconIndirect")> _
    Private Shared Function CreateIconIndirect(ByVal iconInfo As IntPtr) As IntPtr
    End Function

    ''' <summary>
    ''' Every handle from CreateIconIndirect needs exactly one call to this. Destroying an icon
    ''' twice, or using an icon after it is destroyed, acts on a handle that is no longer valid.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="DestroyIcon", CharSet:=CharSet.Auto)> _
    Private Shared Function DestroyIcon(ByVal handle As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' This frees GDI objects such as the bitmaps handed to CreateIconIndirect. Each process has a
    ''' limited number of GDI handles, so leaks build up over repeated imports.
    ''' </summary>
    <DllImport("gdi32.dll", EntryPoint:="DeleteObject")> _
    Private Shared Function DeleteObject(ByVal hObject As IntPtr) As Boolean
    End Function
End Class
