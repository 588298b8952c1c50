' Handles clicks on the toolbar's OCR language buttons. Each click makes sure an OCR folder exists
' under the startup folder, then passes the clicked button's caption to Check_OCR_langauage. Any
' exception releases the clicked button, and a helper releases the other "tbtn" buttons by
' caption.
Imports System.IO
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraSpellChecker
Imports GalbeRio

Partial Public Class frmAddFileFolder
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Toolbar"
    ''' <summary>
    ''' One handler serves every listed button, and e.Item.Caption is the only thing that tells the
    ''' languages apart.
    ''' </summary>
    Private Sub tbtnFrench_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnFrench.ItemClick, tbtnGerman.ItemClick, tbtnItalian.ItemClick, tbtnJapanese.ItemClick, tbtnKorean.ItemClick, tbtnPolish.ItemClick, tbtnPortuguese.ItemClick, tbtnSpanish.ItemClick, tbtnSwedish.ItemClick, tbtnVietnamese.ItemClick, tbtnTurkish.ItemClick, tbtnArabic.ItemClick, tbtnBulgarian.ItemClick, tbtnCatalan.ItemClick, tbtnChinese_Sim.ItemClick, tbtnChinese_Tra.ItemClick, tbtnCroatian.ItemClick, tbtnCzech.ItemClick, tbtnDanish_Frak.ItemClick, tbtnDanish_Stan.ItemClick, tbtnDutch.ItemClick, tbtnFinnish.ItemClick, tbtnGreek.ItemClick, tbtnHebrew.ItemClick, tbtnHindi.ItemClick, tbtnHungarian.ItemClick, tbtnIndonesian.ItemClick, tbtnLatvian.ItemClick, tbtnLithuanian.ItemClick, tbtnNorwegian.ItemClick, tbtnRomanian.ItemClick, tbtnRussian.ItemClick, tbtnSerbian.ItemClick, tbtnSlovak_Frak.ItemClick, tbtnSlovak_Stan.ItemClick, tbtnSlovenian.ItemClick, tbtnTagalog.ItemClick, tbtnThai.ItemClick, tbtnUkrainian.ItemClick, tbtnFraktur.ItemClick, tbtnEnglish.ItemClick
        Try
            ' The folder is made before the language check, so a failure to create it skips the
            ' check.
            If Not Directory.Exists(Application.StartupPath & "\OCR") Then
                Directory.CreateDirectory(Application.StartupPath & "\OCR")
            End If

            Check_OCR_langauage(e.Item.Caption)
        Catch ex2 As UnauthorizedAccessException
            ' A denied write lands here, and vbNewLine is passed as the first argument of message
            ' A359's format.
            CType(TryCast(e.Item, DevExpress.XtraBars.BarButtonItem), DevExpress.XtraBars.BarButtonItem).Down = False
            XtraMessageBox.Show(String.Format(Message("A359"), vbNewLine), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information) '#A359
        Catch ex As Exception
            CType(TryCast(e.Item, DevExpress.XtraBars.BarButtonItem), DevExpress.XtraBars.BarButtonItem).Down = False
            WriteLog(ex.ToString)
            ' Other failures are always logged, but the full exception text is shown only when
            ' show_error is set.
            If show_error Then MessageBox.Show(ex.ToString)
        End Try


    End Sub
#End Region
End Class

Partial Public Class frmAddFileFolder
    ''' <summary>Releases every OCR language button but the one of this language.</summary>
    Private Sub removeChk_otherbtns_ocr(ByVal Language As Object)
        For Each item As DevExpress.XtraBars.BarItem In barViewer.Items
            Dim btn = TryCast(item, DevExpress.XtraBars.BarButtonItem)
            ' Only bar buttons whose Name starts with "tbtn" are touched. With "French" as
            ' Language, the French button keeps its state and every other such button is released.
            If btn IsNot Nothing AndAlso btn.Name.StartsWith("tbtn") AndAlso btn.Caption <> Language.ToString Then btn.Down = False
        Next
    End Sub
End Class
