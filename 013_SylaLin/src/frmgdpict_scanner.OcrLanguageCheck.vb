' Lets the scanner form switch its Tesseract OCR language once the matching traineddata file is in
' the OCR folder under the application's startup path, or once a download of that file reports
' success. Check_OCR_langauage upper-cases the requested name and runs one Case branch. Each
' branch ties together four things: a data file name, a download-form argument, a Tesseract_Dict
' key and one menu button. A missing file leads to a Yes/No prompt and then to ShowDownloadDialog,
' which runs a fresh download form modally and disposes of it. Each branch keeps the same order:
' file check, prompt, download, the shared ocrLang field, and then removeChk_otherbtns_ocr.
Imports DevExpress.XtraSpellChecker
Imports DevExpress.XtraBars
Imports GdPicture14.WIA
Imports GdPicture14
Imports DevExpress.Utils.Menu
Imports System.IO
Imports DVFilenameTemplate
Imports DevExpress.XtraEditors
Imports Newtonsoft.Json
Imports SylaLin.My.Resources
Imports DevExpress.XtraRichEdit
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraPrinting
Imports GalbeRio.ModMain
Imports GalbeRio.ModDVEnums
Imports DevExpress.XtraPdfViewer

Partial Public Class frmgdpict_scanner
    Inherits DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' Checks that the Tesseract data file for the chosen language is in the OCR folder beside the
    ''' executable, and offers a download when it is not. Once the file is present it stores the
    ''' dictionary value in ocrLang and clears the other language buttons. Returns True only when
    ''' ocrLang was set that way. Returns False for a language not listed, a declined download
    ''' prompt, a download dialog that did not return OK, or any exception. Language is untyped, so
    ''' any object is accepted as long as its ToString gives the language name.
    ''' </summary>
    Private Function Check_OCR_langauage(ByVal Language) As Boolean
        ' The single Try spans the whole Select. An exception raised by the string conversion,
        ' File.Exists, either message box, the download form, a Tesseract_Dict lookup or
        ' removeChk_otherbtns_ocr is stopped by the one Catch at the end and never reaches the
        ' caller, so the caller only ever sees True or False.
        Try
            ' Upper-casing with the Cl_En culture makes the match case-insensitive, so every Case
            ' label must be written in upper case or it can never match. A name not listed falls
            ' through the Select with no prompt and no message, and the function returns False. A
            ' Nothing argument throws here and ends in the Catch, also returning False.
            Select Case Language.ToString.ToUpper(Cl_En)
                ' Matching compares the whole upper-cased string, with no trimming. Passing
                ' "arabic" or "Arabic" gives "ARABIC" and enters this branch. Passing "Arabic "
                ' with a trailing space gives "ARABIC ", which matches no label, so the function
                ' returns False without any prompt.
                Case "ARABIC"
                    ' Only presence is tested, so a truncated or damaged file still counts as
                    ' installed. File.Exists also gives False when the path cannot be read, so a
                    ' permission problem leads to the download prompt rather than to an error.
                    If File.Exists(Application.StartupPath & "\OCR\ara.traineddata") = False Then
                        ' Answering No skips both the download and the warning. The function then
                        ' returns False, and ocrLang and the buttons are not touched on this path.
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            ' fr lives only inside this branch and is handed to
                            ' ShowDownloadDialog, which disposes of it before returning, so the
                            ' form must not be read or shown again after that call.
                            Dim fr As DVImport.frmDownloadOCR
                            ' A new download form is built for each attempt and is given the same
                            ' upper-case name as the Case label.
                            fr = New DVImport.frmDownloadOCR("ARABIC")
                            ' Only DialogResult.OK counts as success. Cancel, closing the window
                            ' or any other result takes the failure path below.
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ' The dictionary key is the same string as the Case label, so the
                                ' label, the key and the download argument must change together.
                                ' If this lookup throws, the Catch logs it and False is returned
                                ' before the other buttons are cleared.
                                ocrLang = DVImport.Tesseract_Dict.Item("ARABIC")
                                ' Receives Language as it was passed in, not the upper-cased form
                                ' used for matching. It runs after ocrLang is set, so the other
                                ' choices are cleared only once this language is already the
                                ' active one. If this call throws, ocrLang has already been
                                ' switched even though the Catch makes the function return False.
                                removeChk_otherbtns_ocr(Language)
                                ' This Return and the one on the file-present path are the only
                                ' ways the Arabic branch produces True. Every other route through
                                ' the branch reaches End Function with the result still False.
                                Return True
                            Else
                                ' Matches the default return value; the button release and the
                                ' warning that follow are what undo the menu press.
                                Check_OCR_langauage = False
                                ' Releases this language's menu button so the menu does not show a
                                ' choice whose data file is absent.
                                popbtnOCRArabic.Down = False
                                ' Shown only after the user accepted the download and the dialog
                                ' did not report OK. A declined prompt never reaches this message.
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' The file is already present, so the language is switched with no prompt.
                        ' ocrLang is set before the other buttons are cleared, the same order as
                        ' after a successful download.
                        ocrLang = DVImport.Tesseract_Dict.Item("ARABIC")
                        ' No prompt or dialog appears on this path. Choosing a language whose file
                        ' is already installed therefore has only two side effects: the new
                        ' ocrLang value and this call.
                        removeChk_otherbtns_ocr(Language)
                        ' Returning here leaves the Select at once, so no other language's file is
                        ' checked and no message is shown.
                        Return True
                    End If

                ' Every branch below repeats the Arabic steps with its own data file, dictionary
                ' key, download argument and button. Adding a language needs all of these kept in
                ' step with a new Case label written in upper case.
                Case "BULGARIAN"
                    ' Application.StartupPath has no trailing backslash, so the literal supplies
                    ' the separator before the OCR folder. The Bulgarian file looked for is
                    ' bul.traineddata.
                    If File.Exists(Application.StartupPath & "\OCR\bul.traineddata") = False Then
                        ' Every branch uses the same Message("A338") lookup for the prompt text,
                        ' and nothing naming the language is passed to it, so all languages share
                        ' the same prompt text.
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            ' fr is declared inside the Yes branch, so no download form is created
                            ' when the file already exists or when the prompt is answered No.
                            Dim fr As DVImport.frmDownloadOCR
                            ' The argument is the same upper-case string as the Case label and the
                            ' dictionary key below, and the download form receives it exactly as
                            ' written here.
                            fr = New DVImport.frmDownloadOCR("BULGARIAN")
                            ' ShowDownloadDialog returns only after the modal form has closed, and
                            ' by then the form has been disposed of, so only the returned
                            ' DialogResult is compared here.
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ' The lookup runs only after the download reports OK. If it throws
                                ' at this point, ocrLang keeps its previous value and the Catch
                                ' returns False with no message.
                                ocrLang = DVImport.Tesseract_Dict.Item("BULGARIAN")
                                ' Language is passed as the caller gave it. A caller passing
                                ' "bulgarian" hands lower case to removeChk_otherbtns_ocr, even
                                ' though the match here was made on "BULGARIAN".
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                ' Assigning to the function name records False as the result.
                                ' Control then falls out of the If blocks, the Select and the Try
                                ' to End Function, which returns that value.
                                Check_OCR_langauage = False
                                ' popbtnOCRBulgarian is the only button this branch ever releases
                                ' directly. On success the other buttons are left to
                                ' removeChk_otherbtns_ocr instead.
                                popbtnOCRBulgarian.Down = False
                                ' The error box uses Message("A346"), which every branch shares.
                                ' The function still returns False after the box is closed.
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' The same key string appears on both the download path and this path.
                        ' Changing one without the other would make the two routes store different
                        ' dictionary entries for the same language.
                        ocrLang = DVImport.Tesseract_Dict.Item("BULGARIAN")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' Worked trace: "Catalan" upper-cases to "CATALAN", enters this branch and checks
                ' for cat.traineddata in the OCR folder.
                Case "CATALAN"
                    If File.Exists(Application.StartupPath & "\OCR\cat.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("CATALAN")
                            ' The test is against OK alone, so a Cancel, Abort or None result from
                            ' the download form takes the Else branch and releases
                            ' popbtnOCRCatalan.
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("CATALAN")
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' The button is released before the error box appears, so the menu
                                ' already shows the choice undone while the message is on screen.
                                popbtnOCRCatalan.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("CATALAN")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' CZECH checks for ces.traineddata, so the file stem is not built from the label.
                ' The mapping exists only in this literal and must be edited by hand if the file
                ' name changes.
                Case "CZECH"
                    If File.Exists(Application.StartupPath & "\OCR\ces.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("CZECH")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("CZECH")
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRCzech.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' Once ces.traineddata exists, every later call takes this path. The
                        ' download prompt therefore reappears on each selection only while the
                        ' file is absent, including after a declined prompt.
                        ocrLang = DVImport.Tesseract_Dict.Item("CZECH")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' The label, key and download argument use the hyphenated name, while the data
                ' file uses an underscore (chi_sim). The two naming schemes are independent, so
                ' neither can be derived from the other.
                Case "CHINESE-SIMPLIFIED"
                    ' Only the exact hyphenated label reaches this check. "chinese-simplified"
                    ' upper-cases to "CHINESE-SIMPLIFIED" and matches, but "Chinese Simplified"
                    ' with a space gives "CHINESE SIMPLIFIED", which matches no label, so the
                    ' function returns False.
                    If File.Exists(Application.StartupPath & "\OCR\chi_sim.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("CHINESE-SIMPLIFIED")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("CHINESE-SIMPLIFIED")
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' The button name uses Chinese_Sim, a third spelling next to the
                                ' hyphenated key and the chi_sim file, so all three have to be
                                ' found separately when this language is renamed.
                                popbtnOCRChinese_Sim.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("CHINESE-SIMPLIFIED")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' Same split as the simplified branch: hyphenated label and key, underscored file
                ' name chi_tra.
                Case "CHINESE-TRADITIONAL"
                    ' Only chi_tra.traineddata is checked. Having chi_sim installed does not
                    ' satisfy this branch, and each Chinese variant is downloaded on its own.
                    If File.Exists(Application.StartupPath & "\OCR\chi_tra.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("CHINESE-TRADITIONAL")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("CHINESE-TRADITIONAL")
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRChinese_Tra.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' Stores the CHINESE-TRADITIONAL entry, a different key from the
                        ' simplified branch, so the two Chinese choices leave different values in
                        ' ocrLang.
                        ocrLang = DVImport.Tesseract_Dict.Item("CHINESE-TRADITIONAL")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' CROATIAN checks for hrv.traineddata, another file stem that cannot be derived
                ' from the label.
                Case "CROATIAN"
                    If File.Exists(Application.StartupPath & "\OCR\hrv.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("CROATIAN")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("CROATIAN")
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRCroatian.Down = False
                                ' popbtnOCRCroatian is released only after the user accepted a
                                ' download that then failed. A No answer to the prompt leaves the
                                ' button as it was.
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("CROATIAN")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' Plain Danish checks dan.traineddata and releases popbtnOCRDanish_Stan on
                ' failure. It is separate from the Fraktur variant below, which has its own file
                ' and button.
                Case "DANISH"
                    ' Worked trace: "danish" upper-cases to "DANISH". That equals this label and
                    ' not "DANISH-FRAKTUR", so only dan.traineddata is checked. Select Case
                    ' compares whole strings, so one Danish label never acts as a prefix for the
                    ' other.
                    If File.Exists(Application.StartupPath & "\OCR\dan.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("DANISH")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("DANISH")
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRDanish_Stan.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("DANISH")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' Danish Fraktur checks dan-frak.traineddata and releases popbtnOCRDanish_Frak on
                ' failure. Selecting it does not install or check the plain Danish file.
                Case "DANISH-FRAKTUR"
                    If File.Exists(Application.StartupPath & "\OCR\dan-frak.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            ' The download form is asked for DANISH-FRAKTUR with the hyphen kept,
                            ' the same string used for the label and the dictionary key.
                            fr = New DVImport.frmDownloadOCR("DANISH-FRAKTUR")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("DANISH-FRAKTUR")
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRDanish_Frak.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("DANISH-FRAKTUR")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' DUTCH checks for nld.traineddata rather than a stem built from the label.
                Case "DUTCH"
                    If File.Exists(Application.StartupPath & "\OCR\nld.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("DUTCH")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("DUTCH")
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' The Dutch button follows the same order as every other branch:
                                ' release first, then warn.
                                popbtnOCRDutch.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("DUTCH")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' English has no fallback or special handling: a missing eng.traineddata is
                ' offered for download like any other language, and the function returns False if
                ' that fails.
                Case "ENGLISH"
                    If File.Exists(Application.StartupPath & "\OCR\eng.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("ENGLISH")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ' Unlike the Arabic branch, this branch calls ToString on the
                                ' dictionary value before storing it. A Nothing value would make
                                ' that call throw and send the function to the Catch, which
                                ' returns False.
                                ocrLang = DVImport.Tesseract_Dict.Item("ENGLISH").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' ocrLang is not reset on this failure path, so it still holds
                                ' whatever language was active before this call, while
                                ' popbtnOCREnglish is shown released.
                                popbtnOCREnglish.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' The file-present path calls ToString as well, so both English routes
                        ' store the value in the same converted form.
                        ocrLang = DVImport.Tesseract_Dict.Item("ENGLISH").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' The label "FRAKTUR" on its own checks deu-frak.traineddata and releases
                ' popbtnOCRFranktur on failure. The button name is used as it stands.
                Case "FRAKTUR"
                    ' FRAKTUR and GERMAN share the deu stem but check different files, deu-frak
                    ' and deu. Having one of them installed never satisfies the other.
                    If File.Exists(Application.StartupPath & "\OCR\deu-frak.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            ' The download form receives the bare label FRAKTUR for the deu-frak
                            ' file, matching the Case label and the dictionary key.
                            fr = New DVImport.frmDownloadOCR("FRAKTUR")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("FRAKTUR").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRFranktur.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("FRAKTUR").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' Worked trace: "french" upper-cases to "FRENCH", and this branch checks for
                ' fra.traineddata. If that file exists, the function returns True at once without
                ' showing anything.
                Case "FRENCH"
                    If File.Exists(Application.StartupPath & "\OCR\fra.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("FRENCH")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("FRENCH").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRFrench.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("FRENCH").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' Plain GERMAN stores the GERMAN dictionary value and the FRAKTUR branch stores
                ' the FRAKTUR value. The two choices therefore set ocrLang differently, even
                ' though both files share the deu stem.
                Case "GERMAN"
                    If File.Exists(Application.StartupPath & "\OCR\deu.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("GERMAN")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("GERMAN").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' Releases popbtnOCRGerman only. The FRAKTUR button is separate
                                ' and is not touched by a failed German download.
                                popbtnOCRGerman.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("GERMAN").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' GREEK checks for ell.traineddata. Like the Arabic branch, it stores the
                ' dictionary value without calling ToString.
                Case "GREEK"
                    If File.Exists(Application.StartupPath & "\OCR\ell.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("GREEK")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("GREEK")
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRGreek.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("GREEK")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' Finnish comes after Greek here. The order of Case labels has no effect because
                ' each label is distinct.
                Case "FINNISH"
                    If File.Exists(Application.StartupPath & "\OCR\fin.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("FINNISH")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ' FINNISH stores the dictionary value directly, without ToString,
                                ' on both its routes.
                                ocrLang = DVImport.Tesseract_Dict.Item("FINNISH")
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRFinnish.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("FINNISH")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' HEBREW checks for heb.traineddata and assigns the dictionary item straight to
                ' ocrLang, as the other branches without ToString do.
                Case "HEBREW"
                    If File.Exists(Application.StartupPath & "\OCR\heb.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("HEBREW")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("HEBREW")
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRHebrew.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("HEBREW")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' Worked trace: "Hindi" becomes "HINDI". With hin.traineddata absent and the
                ' prompt answered No, neither ocrLang nor popbtnOCRHindi changes and the result is
                ' False.
                Case "HINDI"
                    If File.Exists(Application.StartupPath & "\OCR\hin.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("HINDI")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("HINDI")
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRHindi.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("HINDI")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' Worked trace for HUNGARIAN with hun.traineddata absent: answering Yes to the
                ' prompt and then cancelling the download form releases popbtnOCRHungarian, shows
                ' message A346 and returns False.
                Case "HUNGARIAN"
                    If File.Exists(Application.StartupPath & "\OCR\hun.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("HUNGARIAN")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("HUNGARIAN")
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRHungarian.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("HUNGARIAN")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' INDONESIAN checks for ind.traineddata in the same OCR folder as every other
                ' language.
                Case "INDONESIAN"
                    If File.Exists(Application.StartupPath & "\OCR\ind.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("INDONESIAN")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("INDONESIAN")
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRIndonesian.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("INDONESIAN")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' ITALIAN checks for ita.traineddata and, like ENGLISH, calls ToString on the
                ' stored value on both routes.
                Case "ITALIAN"
                    If File.Exists(Application.StartupPath & "\OCR\ita.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("ITALIAN")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("ITALIAN").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRItalian.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("ITALIAN").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' JAPANESE checks for jpn.traineddata and stores the dictionary value without
                ' ToString.
                Case "JAPANESE"
                    If File.Exists(Application.StartupPath & "\OCR\jpn.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("JAPANESE")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("JAPANESE")
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRJapanese.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("JAPANESE")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' KOREAN checks for kor.traineddata and calls ToString on the stored value on both
                ' routes.
                Case "KOREAN"
                    If File.Exists(Application.StartupPath & "\OCR\kor.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("KOREAN")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("KOREAN").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRKorean.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("KOREAN").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' LATVIAN checks for lav.traineddata and LITHUANIAN below checks for lit. Both
                ' labels start with the same letters, but Select Case compares whole strings, so
                ' neither can catch the other.
                Case "LATVIAN"
                    If File.Exists(Application.StartupPath & "\OCR\lav.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("LATVIAN")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("LATVIAN").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRLatvian.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("LATVIAN").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                Case "LITHUANIAN"
                    If File.Exists(Application.StartupPath & "\OCR\lit.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("LITHUANIAN")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("LITHUANIAN").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRLithuanian.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("LITHUANIAN").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' NORWEGIAN checks for nor.traineddata.
                Case "NORWEGIAN"
                    If File.Exists(Application.StartupPath & "\OCR\nor.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("NORWEGIAN")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("NORWEGIAN").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRNorwegian.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("NORWEGIAN").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' POLISH checks for pol.traineddata.
                Case "POLISH"
                    If File.Exists(Application.StartupPath & "\OCR\pol.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("POLISH")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("POLISH").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRPolish.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("POLISH").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' PORTUGUESE checks for por.traineddata and calls ToString on the stored value.
                Case "PORTUGUESE"
                    If File.Exists(Application.StartupPath & "\OCR\por.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("PORTUGUESE")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("PORTUGUESE").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRPortuguese.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("PORTUGUESE").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' The failure path releases popbtnOCRRomaian, named as it stands on the form.
                Case "ROMANIAN"
                    ' ROMANIAN checks for ron.traineddata, so here too the label and the file stem
                    ' differ.
                    If File.Exists(Application.StartupPath & "\OCR\ron.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("ROMANIAN")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("ROMANIAN")
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRRomaian.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("ROMANIAN")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' RUSSIAN checks for rus.traineddata and stores the dictionary value without
                ' ToString.
                Case "RUSSIAN"
                    If File.Exists(Application.StartupPath & "\OCR\rus.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("RUSSIAN")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("RUSSIAN")
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRRussian.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("RUSSIAN")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' Plain Slovak checks slk.traineddata and releases popbtnOCRSlovak_Stan on
                ' failure. The Fraktur variant below uses slk-frak and its own button.
                Case "SLOVAK"
                    If File.Exists(Application.StartupPath & "\OCR\slk.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("SLOVAK")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ' Plain SLOVAK stores its dictionary value without ToString, while
                                ' SLOVAK-FRAKTUR below calls ToString, so the two variants differ
                                ' in that detail.
                                ocrLang = DVImport.Tesseract_Dict.Item("SLOVAK")
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRSlovak_Stan.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("SLOVAK")
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' Slovak Fraktur checks slk-frak.traineddata and releases popbtnOCRSlovak_Frak on
                ' failure.
                Case "SLOVAK-FRAKTUR"
                    If File.Exists(Application.StartupPath & "\OCR\slk-frak.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("SLOVAK-FRAKTUR")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("SLOVAK-FRAKTUR").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRSlovak_Frak.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("SLOVAK-FRAKTUR").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' SLOVENIAN checks for slv.traineddata, a stem distinct from the slk used by
                ' SLOVAK, so the two are never confused in the file check.
                Case "SLOVENIAN"
                    If File.Exists(Application.StartupPath & "\OCR\slv.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("SLOVENIAN")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("SLOVENIAN").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRSlovenian.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("SLOVENIAN").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' SPANISH checks for spa.traineddata.
                Case "SPANISH"
                    If File.Exists(Application.StartupPath & "\OCR\spa.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("SPANISH")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("SPANISH").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRSpanish.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("SPANISH").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' SERBIAN checks for srp.traineddata and calls ToString on the stored value.
                Case "SERBIAN"
                    If File.Exists(Application.StartupPath & "\OCR\srp.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("SERBIAN")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("SERBIAN").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRSerbian.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("SERBIAN").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' SWEDISH checks for swe.traineddata.
                Case "SWEDISH"
                    If File.Exists(Application.StartupPath & "\OCR\swe.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("SWEDISH")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("SWEDISH").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRSwedish.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("SWEDISH").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' TAGALOG checks for tgl.traineddata.
                Case "TAGALOG"
                    If File.Exists(Application.StartupPath & "\OCR\tgl.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("TAGALOG")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("TAGALOG").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRTagalog.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("TAGALOG").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' THAI checks for tha.traineddata.
                Case "THAI"
                    If File.Exists(Application.StartupPath & "\OCR\tha.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("THAI")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("THAI").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRThai.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("THAI").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' The failure path releases tbtnTurkish rather than a popbtnOCR button. Any change
                ' applied to the popbtnOCR buttons does not cover this one.
                Case "TURKISH"
                    If File.Exists(Application.StartupPath & "\OCR\tur.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("TURKISH")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ' Apart from the button name on the failure path, this success
                                ' path matches the others: the TURKISH key, converted with
                                ' ToString, and then removeChk_otherbtns_ocr.
                                ocrLang = DVImport.Tesseract_Dict.Item("TURKISH").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                tbtnTurkish.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("TURKISH").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' The label, dictionary key and download argument are all spelled "UKRANIAN".
                ' Callers must pass that exact spelling (in any case) for the branch to match. The
                ' button released on failure is popbtnOCRUkrainian.
                Case "UKRANIAN"
                    ' The data file is ukr.traineddata, however the label and key are spelled.
                    If File.Exists(Application.StartupPath & "\OCR\ukr.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            fr = New DVImport.frmDownloadOCR("UKRANIAN")
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("UKRANIAN").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRUkrainian.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If

                    Else
                        ' The blank line before this Else has no effect; this is the same
                        ' file-present route that every other branch has.
                        ocrLang = DVImport.Tesseract_Dict.Item("UKRANIAN").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

                ' VIETNAMESE checks for vie.traineddata, the last label in the Select.
                Case "VIETNAMESE"
                    If File.Exists(Application.StartupPath & "\OCR\vie.traineddata") = False Then
                        If XtraMessageBox.Show(Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                            Dim fr As DVImport.frmDownloadOCR
                            ' The download form is given "Vietnamese" in mixed case, the only
                            ' branch that does not pass the upper-case label. The dictionary
                            ' lookup below still uses "VIETNAMESE".
                            fr = New DVImport.frmDownloadOCR("Vietnamese")
                            ' Only the download argument differs in case. The OK test, the
                            ' VIETNAMESE dictionary key and the button handling match the other
                            ' branches.
                            If ShowDownloadDialog(fr) = Windows.Forms.DialogResult.OK Then
                                ocrLang = DVImport.Tesseract_Dict.Item("VIETNAMESE").ToString
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                popbtnOCRVietnamese.Down = False
                                XtraMessageBox.Show(Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ocrLang = DVImport.Tesseract_Dict.Item("VIETNAMESE").ToString
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If

            End Select


        Catch ex As Exception
            ' Any exception is logged to file and the function returns False with no message to
            ' the user. A value already stored in ocrLang before the throw is kept, and the menu
            ' buttons are left as they were at that point.
            WriteLogError(LogLocation.File, ex)
        End Try
    End Function

    ''' <summary>
    ''' Shows the given download form modally and disposes of it whether the dialog ends normally or
    ''' throws. Every call from Check_OCR_langauage therefore gets back a released form along with
    ''' the result.
    ''' </summary>
    Private Function ShowDownloadDialog(ByVal fr As DVImport.frmDownloadOCR) As Windows.Forms.DialogResult
        ' The Try has no Catch. An exception from ShowDialog still reaches the Catch in
        ' Check_OCR_langauage, but only after the Finally below has disposed of the form.
        Try
            ' The return value is evaluated before the Finally runs, so the DialogResult is read
            ' while the form is still alive and is kept through the Dispose that follows.
            Return fr.ShowDialog()
        Finally
            ' Runs on every exit from the Try and releases the form's window and resources, so the
            ' same fr cannot be shown again after this method returns.
            fr.Dispose()
        End Try
    End Function

End Class
