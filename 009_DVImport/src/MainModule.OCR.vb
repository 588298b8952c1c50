''' <summary>
''' OCR languages the import dialog's toolbar offers (button captions, upper case) and the language codes of
''' their recognition data (StartupPath\OCR\code.traineddata), the value saved as the user's Tag_Code.
''' </summary>
Partial Public Module MainModule
    Public blnImport As Boolean
    Public blnImportDelete As Boolean
    ''' <summary>The signed-in user's name (USERMASTER.USERNAME), set by Main.</summary>
    Public strUserName As String

    Public Tesseract_Dict As New Dictionary(Of String, String) From {
        {"ARABIC", "ara"}, {"BULGARIAN", "bul"}, {"CATALAN", "cat"}, {"CZECH", "ces"}, {"CHINESE-SIMPLIFIED", "chi_sim"},
        {"CHINESE-TRADITIONAL", "chi_tra"}, {"CROATIAN", "hrv"}, {"DANISH", "dan"}, {"DANISH-FRAKTUR", "dan-frak"}, {"DUTCH", "nld"}, {"ENGLISH", "eng"},
        {"FRAKTUR", "deu_frak"}, {"FRENCH", "fra"}, {"GERMAN", "deu"}, {"GREEK", "ell"}, {"FINNISH", "fin"}, {"HEBREW", "heb"},
        {"HINDI", "hin"}, {"HUNGARIAN", "hun"}, {"INDONESIAN", "ind"}, {"ITALIAN", "ita"}, {"JAPANESE", "jpn"},
        {"KOREAN", "kor"}, {"LATVIAN", "lav"}, {"LITHUANIAN", "lit"}, {"NORWEGIAN", "nor"}, {"POLISH", "pol"},
        {"PORTUGUESE", "por"}, {"ROMANIAN", "ron"}, {"RUSSIAN", "rus"}, {"SLOVAK", "slk"}, {"SLOVAK-FRAKTUR", "slk-frak"}, {"SLOVENIAN", "slv"},
        {"SPANISH", "spa"}, {"SERBIAN", "srp"}, {"SWEDISH", "swe"}, {"TAGALOG", "tgl"}, {"THAI", "tha"}, {"TURKISH", "tur"},
        {"UKRANIAN", "ukr"}, {"VIETNAMESE", "vie"}}
End Module

''' <summary>
''' Fetches one OCR language's recognition data into StartupPath\OCR: here from this machine's tesseract-ocr data
''' (Debian's tesseract-ocr-* packages); OK when the file is in place, Cancel when there is none to take.
''' </summary>
Public Class frmDownloadOCR
    Inherits DevExpress.XtraEditors.XtraForm

    Private ReadOnly strLanguage As String

    Public Sub New(ByVal Language As String)
        strLanguage = Language
        Text = strDVTitleClient
        Size = New Size(300, 80)
        StartPosition = FormStartPosition.CenterParent
    End Sub

    Private Sub frmDownloadOCR_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Dim strCode As String = Tesseract_Dict(strLanguage)
        Dim strTarget As String = IO.Path.Combine(Application.StartupPath, "OCR", strCode & ".traineddata")
        For Each strDir As String In {"/usr/share/tesseract-ocr/5/tessdata", "/usr/share/tesseract-ocr/4.00/tessdata", "/usr/share/tessdata"}
            If IO.File.Exists(IO.Path.Combine(strDir, strCode & ".traineddata")) Then
                IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(strTarget))
                IO.File.Copy(IO.Path.Combine(strDir, strCode & ".traineddata"), strTarget, True)
                DialogResult = DialogResult.OK
                Exit Sub
            End If
        Next
        DialogResult = DialogResult.Cancel
    End Sub
End Class
