' Declares the DevExpress controls and the private working state of a scan-job form built as a
' partial XtraForm. The controls are Friend WithEvents fields, so handlers attached with Handles
' clauses bind to them. The plain fields below hold strings, flags, counters and a row reference,
' and each stays Nothing, False or zero until code assigns it.
#Region "Imports"
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports System.ComponentModel
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid
Imports DevExpress.XtraBars
Imports System.Runtime.InteropServices
Imports GdPicture10
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmScanJobs
    Inherits DevExpress.XtraEditors.XtraForm

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Because these are WithEvents, assigning a new control instance to one of these fields moves
    ''' its Handles-bound event handlers onto that instance and detaches them from the old one.
    ''' </summary>
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkSkipBrcd As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents chkSepBarcd As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lkpbarcodeSep As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents btnSetupValBrkr As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lblSetuprules As DevExpress.XtraEditors.LabelControl
    Friend WithEvents lkpProfileBarcode As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl3 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents gdbarcodemapping As DevExpress.XtraGrid.GridControl
    Friend WithEvents gvbarcodemapping As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents PanelControl3 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnADROK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkseladr As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents PanelControl4 As DevExpress.XtraEditors.PanelControl
    Friend WithEvents btnbarcodeok As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkselbrdcode As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lblPassonValMsg As DevExpress.XtraEditors.LabelControl
    Friend WithEvents btncan As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents chkAdvBarcd As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents LabelControl5 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents chkskipbankpage_folder As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents spnblnpage_folder As DevExpress.XtraEditors.SpinEdit
    Friend WithEvents hypclearscanner As DevExpress.XtraEditors.HyperlinkLabelControl
    Friend WithEvents rdgScanjobs As DevExpress.XtraEditors.RadioGroup
    Friend WithEvents lblscanfrom As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SpellChecker1 As DevExpress.XtraSpellChecker.SpellChecker

    ''' <summary>
    ''' No field here has an initializer, so each String starts as Nothing, and code that reads one
    ''' before it is assigned must allow for that.
    ''' </summary>
    Private strUserName As String
    Private strUserId As String
    Private blnformloaded As Boolean
    ''' <summary>
    ''' Dim at class level is Private, so these fields behave the same as the Private fields around
    ''' them.
    ''' </summary>
    Dim scanid As String
    Dim blncustomfilename As Boolean
    Dim intFlSepr As Integer
    Dim strFlSepOption As String
    Dim strownerScan_Setting As String
    ''' <summary>
    ''' This is the only Public field in the form, so code outside the class can read or set it
    ''' directly.
    ''' </summary>
    Public strADRIDSelection As String
    Dim drLkpup As DataRow
    ''' <summary>
    ''' A single Dim with one As clause makes both names String.
    ''' </summary>
    Dim strDefFileNm, strCustomFlNmFrmt As String
    Dim iflnmcntr As Integer
    Private objfrmNewADR As frmNewADR
    Private strselection As String
    Private strBarcdSel As String
    Dim blncheckboxchecked As Boolean

End Class
