' Declares the ribbon page groups and bar controller fields for the rich-edit user control, and
' defines the types that describe a save. DocumentSaveArg bundles the file identity, the content
' stream and the kind of save. DocumentSaveEventHandler takes one of these, and two enums name the
' document mode and the save kinds.
Imports System
Imports System.IO
Imports System.Security.Cryptography
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports DBOperation
Imports DevExpress.XtraRichEdit
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraTabbedMdi
Imports DevExpress.XtraBars
Imports DevExpress.Office
Imports DevExpress.XtraRichEdit.API.Native
Imports DevExpress.XtraPrinting

Partial Public Class dvEditRTF
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    Friend WithEvents DocumentProtectionRibbonPageGroup1 As DevExpress.XtraRichEdit.UI.DocumentProtectionRibbonPageGroup
    Friend WithEvents DocumentCommentRibbonPageGroup1 As DevExpress.XtraRichEdit.UI.DocumentCommentRibbonPageGroup
    Friend WithEvents DocumentTrackingRibbonPageGroup1 As DevExpress.XtraRichEdit.UI.DocumentTrackingRibbonPageGroup
    Friend WithEvents ViewRibbonPage1 As DevExpress.XtraRichEdit.UI.ViewRibbonPage
    Friend WithEvents DocumentViewsRibbonPageGroup1 As DevExpress.XtraRichEdit.UI.DocumentViewsRibbonPageGroup
    Friend WithEvents ShowRibbonPageGroup1 As DevExpress.XtraRichEdit.UI.ShowRibbonPageGroup
    Friend WithEvents ZoomRibbonPageGroup1 As DevExpress.XtraRichEdit.UI.ZoomRibbonPageGroup
    Friend WithEvents RichEditBarController1 As DevExpress.XtraRichEdit.UI.RichEditBarController
    Private WithEvents StylesRibbonPageGroup1 As DevExpress.XtraRichEdit.UI.StylesRibbonPageGroup
#End Region

    ''' <summary>
    ''' The fields are public and have no constructor, so the sender must fill them. IsNewDocument
    ''' is the only field that starts with a value.
    ''' </summary>
    Public Class DocumentSaveArg
        Public FileID As String
        Public FileName As String
        Public fStream As System.IO.MemoryStream
        Public SaveType As SaveType
        ''' <summary>
        ''' The default of False means a handler treats the document as existing unless the sender
        ''' sets this field.
        ''' </summary>
        Public IsNewDocument As Boolean = False
    End Class

    ''' <summary>
    ''' Values start at 1, so a zero-initialised DocumentMode matches neither member.
    ''' </summary>
    Public Enum DocumentMode
        NewDocument = 1
        EditDocument = 2
    End Enum

    Public Delegate Sub DocumentSaveEventHandler(ByVal e As DocumentSaveArg)

    ''' <summary>
    ''' No values are given, so Save is 0. An unset SaveType field in DocumentSaveArg therefore
    ''' reads as Save.
    ''' </summary>
    Public Enum SaveType
        Save
        SaveAs
        AutoSave
        CheckIn
        UndoCheckOut
    End Enum

End Class
