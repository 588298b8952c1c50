' Declares the controls of a DevExpress XtraForm (text and combo editors, labels, buttons, panels,
' group boxes, check boxes, a spin editor, a picture editor and a hyperlink editor) along with the
' private strings, flags, counters and form references that hold its state. The class is Partial
' and marked DesignerGenerated, so these declarations join the rest of the class into one type.
Imports DevExpress.XtraEditors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmScanSettings
    Inherits XtraForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Friend makes each control reachable from any code in the same assembly, and WithEvents lets
    ''' Handles clauses bind to its events; assigning a new instance to the field moves those
    ''' bindings to it.
    ''' </summary>
    Friend WithEvents txtFlNmText As DevExpress.XtraEditors.TextEdit
    Friend WithEvents cmbSuffix As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblsuffix As DevExpress.XtraEditors.LabelControl
    Friend WithEvents cmbPrefix As DevExpress.XtraEditors.ComboBoxEdit
    Friend WithEvents lblPrefx As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents pnlPreview As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnnew As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnEdit As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDelete As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblError As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkLocked As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents grpOCR As DevExpress.XtraEditors.GroupControl
    Friend WithEvents lbladdon As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkOCR As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblTrail As DevExpress.XtraEditors.LabelControl
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents lblocr1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GroupControl1 As DevExpress.XtraEditors.GroupControl
    Friend WithEvents chkNeg As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkSelBrcd As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkSelADR As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents btnClose As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents ChkAutoFile As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents picLock As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents HlinkAdd As DevExpress.XtraEditors.HyperLinkEdit
    Friend WithEvents SpnADR As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents lbladr As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lblDefault As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkSkipBarcodeSep As DevExpress.XtraEditors.CheckEdit

    ''' <summary>
    ''' Dim at class level in a class means Private, so these fields are as hidden as the Private
    ''' ones below.
    ''' </summary>
    Dim strownerScan_Setting As String
    Dim strCustomFlNmFrmt As String
    Dim blncustomfilename As Boolean
    Private blnIsAdmin As Boolean
    Private strUserId As String
    Private strUserName As String

    ''' <summary>
    ''' Stays Nothing until assigned, so reading a member through it first throws
    ''' NullReferenceException.
    ''' </summary>
    Private drLkpup As DataRow

    ''' <summary>
    ''' Integer fields start at 0 and Boolean fields at False, so a read before any assignment sees
    ''' those values.
    ''' </summary>
    Dim iflnmcntr As Integer

    Private intFlSepr As Integer
    Private strflsepr As String
    Private strFlSepOption As String
    Private strDefFileNm As String
    Private objfrmnewscansettings As frmNewScanSettings

    ''' <summary>
    ''' Public fields are plain storage with no property logic, so any code holding the form can
    ''' read or overwrite them.
    ''' </summary>
    Public scanid As String

    Private objfrmNewADR As frmNewADR
    Public strADRIDSelection As String
    Private strselection As String
    Private strBarcdSel As String

    ''' <summary>
    ''' One statement declares both x and y as Integer, each starting at 0.
    ''' </summary>
    Private x, y As Integer
End Class
