' Decides whether the OCR language chosen on the import form can be used, by mapping its uppercase
' label to a Tesseract .traineddata file in the OCR folder under the application's startup path.
' Control runs through the one Select Case branch for the label and reaches one of three ends. The
' file is already there and the choice is saved at once, or the user agrees to a download and
' frmDownloadOCR, shown through ShowDownloadDialog, closes with OK, or the attempt is declined,
' fails or throws. Both success ends keep one order of calls: the Tesseract_Dict value is written
' to the user settings first, and then removeChk_otherbtns_ocr clears the other language toggles.
' ShowDownloadDialog takes each download form it is given and disposes it after the modal dialog
' closes. With Option Strict Off, implicit narrowing conversions are allowed, so a type mismatch
' in a value passed on appears only at run time, where the function's Catch turns it into False.
Option Strict Off
Option Explicit On

Imports JalraVex
Imports GalbeRio
Imports DevExpress.XtraEditors

Partial Public Class frmAddFileFolder
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' Returns True only when this language's recognition data file is present, or when the
    ''' download dialog closes with OK. In both cases the language's tag code is saved to the user
    ''' settings and the other toggles are cleared before returning. Every other path returns False,
    ''' because a VB function whose value is never assigned returns False.
    ''' </summary>
    Private Function Check_OCR_langauage(ByVal Language As Object) As Boolean
        ' The Try covers the whole Select, so an exception from any branch ends as a logged False
        ' result instead of reaching the caller.
        Try
            ' Matching is on the uppercased text, so "arabic" and "Arabic" both reach the ARABIC
            ' branch. A name with no Case here falls through with no message, no settings change
            ' and no toggle reset, and the function returns False. A Nothing Language throws on
            ' ToString; the Catch below logs it and the result is False.
            Select Case Language.ToString.ToUpper(Cl_En)
                ' Each branch ties five values that must stay in step: this label, the
                ' .traineddata file name, the frmDownloadOCR argument, the Tesseract_Dict key and
                ' the toggle that is released on failure. The file name is not built from the
                ' label, so a new language needs its own file name written out.
                Case "ARABIC"
                    ' Only the file's presence is checked, not its size or content. The path is
                    ' the startup folder plus \OCR\; for example, a startup folder <app> gives
                    ' <app>\OCR\ara.traineddata.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\ara.traineddata") Then
                        ' If the user answers No, nothing else happens. The toggle keeps its
                        ' state, no error is shown and the function returns False.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' The download form gets the same uppercase label as the Case. It is
                            ' shown modally, so this function waits until the download form
                            ' closes.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("ARABIC")
                            ' Only an OK result counts as a finished download. The file is not
                            ' checked again before the choice is saved.
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The setting stores the Tesseract_Dict value for the label, not
                                ' the label itself. It is written before the other toggles are
                                ' cleared. If the clearing throws, the Catch returns False, but
                                ' the new tag code stays saved.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("ARABIC"))
                                ' Language is passed on as received, not uppercased.
                                removeChk_otherbtns_ocr(Language)
                                ' True is returned only after both the settings write and the
                                ' toggle clearing have completed.
                                Return True
                            Else
                                ' This is the same False the function would return anyway. The
                                ' function ends with that result after the message below.
                                Check_OCR_langauage = False
                                ' Releases this language's toggle so it does not stay pressed for
                                ' a language whose data was not downloaded.
                                tbtnArabic.Down = False
                                ' A346 is shown only when the download dialog returns something
                                ' other than OK. It is not shown when the user declines the first
                                ' prompt.
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' The data file is already present, so the choice is saved at once with no
                        ' prompt.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("ARABIC"))
                        ' On this no-prompt path too, the tag code is written before the other
                        ' toggles are cleared. A throw from the clearing therefore leaves the new
                        ' setting saved while the function returns False.
                        removeChk_otherbtns_ocr(Language)
                        ' No message is shown on this path. The caller learns that Arabic is ready
                        ' only from the True result.
                        Return True
                    End If
                ' BULGARIAN checks bul.traineddata and releases tbtnBulgarian when a download does
                ' not finish. Its Tesseract_Dict key and its download form argument are both the
                ' uppercase label.
                Case "BULGARIAN"
                    ' File.Exists returns False, without throwing, for a path it cannot check, for
                    ' example a folder the process cannot read. That case also leads to the
                    ' download prompt rather than to the Catch.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\bul.traineddata") Then
                        ' The download form is created only after Yes, so declining builds nothing
                        ' that needs disposing and goes straight to End Select.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' The new form is handed to ShowDownloadDialog, which disposes it.
                            ' Nothing in this branch touches the object after that call.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("BULGARIAN")
                            ' If showing the dialog throws, ShowDownloadDialog still disposes the
                            ' form and the exception reaches the Catch. The Else branch never
                            ' runs, so tbtnBulgarian is not released and A346 is not shown.
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The stored value is whatever Tesseract_Dict holds for BULGARIAN,
                                ' so changing the code saved for this language means changing that
                                ' dictionary entry, not this line.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("BULGARIAN"))
                                removeChk_otherbtns_ocr(Language)
                                ' Return leaves the Select and the Try directly, so no later Case
                                ' is examined and the Catch is not involved.
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' The toggle is released before A346 appears, so the button
                                ' already shows as up while the error box is on screen.
                                tbtnBulgarian.Down = False
                                ' After this box is closed, control passes End If, End Select and
                                ' End Try, and the function ends with False.
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' For example, with bul.traineddata already in the OCR folder, a call with
                        ' "Bulgarian" uppercases to BULGARIAN, reaches this line, saves
                        ' Tesseract_Dict("BULGARIAN") and returns True without any dialog.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("BULGARIAN"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' CATALAN checks cat.traineddata, and its toggle is tbtnCatalan. The label appears
                ' three times in this branch, as Case, download argument and dictionary key, and
                ' all three must stay identical.
                Case "CATALAN"
                    ' The path is built by plain concatenation. Application.StartupPath has no
                    ' trailing backslash, which is why the literal begins with \OCR\.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\cat.traineddata") Then
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' Each attempt builds a fresh frmDownloadOCR, so a second try after a
                            ' failed download does not reuse the disposed form from the first try.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("CATALAN")
                            ' Any result other than OK, such as Cancel, takes the Else branch and
                            ' is treated as a failed download.
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("CATALAN"))
                                removeChk_otherbtns_ocr(Language)
                                ' Both steps before this line ran without throwing, which is the
                                ' only way this branch reaches True.
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnCatalan is released only on this failed-download path. A
                                ' declined prompt or an exception leaves the toggle as it was.
                                tbtnCatalan.Down = False
                                ' A346 is an error-style box with only OK, so the user cannot
                                ' retry from here. Another attempt needs another call to this
                                ' function.
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' Catalan data already on disk means the choice is saved with no prompt
                        ' and no download form.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("CATALAN"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                Case "CZECH"
                    ' CZECH checks ces.traineddata; the code differs from the label's first
                    ' letters.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\ces.traineddata") Then
                        ' Case labels are compared as whole strings and nothing is trimmed. Text
                        ' with a leading space, such as " czech", uppercases to " CZECH", matches
                        ' no branch and never reaches this prompt.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' frmDownloadOCR receives the label CZECH, not the file code ces used
                            ' in the existence check above.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("CZECH")
                            ' The modal dialog holds this function until the download form closes.
                            ' The DialogResult it returns decides the two outcomes.
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The value saved for Czech is looked up by the label, not by the
                                ' ces file code.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("CZECH"))
                                removeChk_otherbtns_ocr(Language)
                                ' True here means only that the download dialog reported OK.
                                ' ces.traineddata is not looked for again before returning.
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnCzech is released so that the Czech button does not stay
                                ' down without its recognition data.
                                tbtnCzech.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' When ces.traineddata is present, the Czech choice is stored at once and
                        ' the other toggles are cleared.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("CZECH"))
                        removeChk_otherbtns_ocr(Language)
                        ' No dialog appears on this path, so the caller gets True straight away.
                        Return True
                    End If
                ' The hyphenated label must match the Tesseract_Dict key and the frmDownloadOCR
                ' argument character for character.
                Case "CHINESE-SIMPLIFIED"
                    ' CHINESE-SIMPLIFIED checks chi_sim.traineddata. Its toggle is
                    ' tbtnChinese_Sim.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\chi_sim.traineddata") Then
                        ' A caller that writes the label with a space, as in "Chinese Simplified",
                        ' never reaches this prompt, because only the hyphenated form matches.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' The argument keeps the hyphen, exactly as in the Case label and the
                            ' dictionary key below.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("CHINESE-SIMPLIFIED")
                            ' Only OK from the simplified download counts. The traditional data
                            ' file is not touched by this branch.
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' This saves the simplified entry of Tesseract_Dict, which is
                                ' separate from the traditional entry saved by the next branch.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("CHINESE-SIMPLIFIED"))
                                removeChk_otherbtns_ocr(Language)
                                ' A success here lets removeChk_otherbtns_ocr clear the other
                                ' toggles, which may include the traditional Chinese one.
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnChinese_Sim is released, while the traditional toggle
                                ' tbtnChinese_Tra keeps its state.
                                tbtnChinese_Sim.Down = False
                                ' The same A346 text is used for every language, so the message
                                ' itself does not name which download failed.
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' With chi_sim.traineddata present, this saves the simplified choice.
                        ' chi_tra.traineddata plays no part in this branch.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("CHINESE-SIMPLIFIED"))
                        removeChk_otherbtns_ocr(Language)
                        ' Success for simplified Chinese does not depend on the traditional data
                        ' being installed.
                        Return True
                    End If
                ' CHINESE-TRADITIONAL uses its own key, download argument and toggle
                ' tbtnChinese_Tra, each different from the simplified branch above.
                Case "CHINESE-TRADITIONAL"
                    ' CHINESE-TRADITIONAL checks chi_tra.traineddata, a separate file from the
                    ' simplified one, so each is downloaded on its own.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\chi_tra.traineddata") Then
                        ' The prompt text A338 is the same for every language. The branch, not the
                        ' message, decides which file is missing.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' The download form gets "CHINESE-TRADITIONAL", hyphen included,
                            ' matching the Case label character for character.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("CHINESE-TRADITIONAL")
                            ' A failed or cancelled traditional download leaves any simplified
                            ' choice saved earlier unchanged in the settings.
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Tag_Code setting holds one value, so saving the traditional
                                ' entry replaces any earlier language saved there.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("CHINESE-TRADITIONAL"))
                                removeChk_otherbtns_ocr(Language)
                                ' This success path returns only after removeChk_otherbtns_ocr has
                                ' run, so the other toggles are already cleared when the caller
                                ' continues.
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' Only tbtnChinese_Tra is released. tbtnChinese_Sim keeps whatever
                                ' state it had.
                                tbtnChinese_Tra.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' chi_tra.traineddata already exists, so the traditional choice is saved
                        ' without any prompt.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("CHINESE-TRADITIONAL"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' CROATIAN releases tbtnCroatian on a failed download and stores
                ' Tesseract_Dict("CROATIAN") on success.
                Case "CROATIAN"
                    ' CROATIAN checks hrv.traineddata. The file code does not follow the label's
                    ' spelling, so it cannot be derived from the name.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\hrv.traineddata") Then
                        ' This Yes/No prompt appears only when hrv.traineddata is missing from the
                        ' OCR folder.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' The Croatian download form is disposed by ShowDownloadDialog on the
                            ' next line, whatever its result.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("CROATIAN")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The key passed is the full label CROATIAN, not the hrv code used
                                ' for the file.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("CROATIAN"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' The toggle release happens only after the download dialog has
                                ' closed, so the button stays down while the download is running.
                                tbtnCroatian.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' For example, a call with "croatian" while hrv.traineddata exists
                        ' uppercases to CROATIAN, saves its tag code here and returns True.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("CROATIAN"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' DANISH checks dan.traineddata only. A present dan-frak.traineddata does not let
                ' this branch skip the prompt.
                Case "DANISH"
                    ' The OCR folder is taken from the startup path on every call, so data added
                    ' there while the form is open is found on the next check.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\dan.traineddata") Then
                        ' Declining the Danish prompt leaves tbtnDanish_Stan down, because only
                        ' the failed-download path releases it.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' The download argument is the plain label DANISH, not DANISH-FRAKTUR,
                            ' so this form is asked for the standard Danish data.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("DANISH")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' On success the standard Danish entry of Tesseract_Dict is saved,
                                ' not the Fraktur one.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("DANISH"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' Plain DANISH releases tbtnDanish_Stan, not a toggle named after
                                ' the label.
                                tbtnDanish_Stan.Down = False
                                ' The error box is shown after tbtnDanish_Stan has been released.
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' Present standard Danish data is enough for this branch. The Fraktur file
                        ' is not looked at.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("DANISH"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' DANISH-FRAKTUR releases tbtnDanish_Frak, while plain DANISH releases
                ' tbtnDanish_Stan, so each Danish variant has its own toggle.
                Case "DANISH-FRAKTUR"
                    ' DANISH-FRAKTUR checks dan-frak.traineddata, a different file from DANISH's
                    ' dan.traineddata. Installing one does not satisfy the other.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\dan-frak.traineddata") Then
                        ' The prompt here is about the dan-frak data file only. Standard Danish
                        ' data already installed does not stop it.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' The argument keeps the hyphen, so the download form is asked for
                            ' DANISH-FRAKTUR, not DANISH.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("DANISH-FRAKTUR")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The value stored is the DANISH-FRAKTUR entry, which is separate
                                ' from the standard Danish entry.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("DANISH-FRAKTUR"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' Only the Fraktur toggle is released. tbtnDanish_Stan is left as
                                ' it was.
                                tbtnDanish_Frak.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' With dan-frak.traineddata present, the Danish Fraktur choice is saved at
                        ' once.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("DANISH-FRAKTUR"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' DUTCH checks nld.traineddata and its toggle is tbtnDutch.
                Case "DUTCH"
                    ' DUTCH checks nld.traineddata; the code differs from the label's first
                    ' letters.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\nld.traineddata") Then
                        ' The Dutch prompt appears only when nld.traineddata is absent. Answering
                        ' No returns False with the toggle unchanged.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' The download form receives DUTCH, the label, not the nld code.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("DUTCH")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Tesseract_Dict key is DUTCH, so that key must exist in the
                                ' dictionary for this line to succeed. A failing lookup ends in
                                ' the Catch with False.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("DUTCH"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnDutch is released only when the Dutch download dialog closes
                                ' with something other than OK.
                                tbtnDutch.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' nld.traineddata exists, so the Dutch tag code is stored without a
                        ' prompt.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("DUTCH"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' ENGLISH checks eng.traineddata, and its toggle is tbtnEnglish.
                Case "ENGLISH"
                    ' ENGLISH goes through the same prompt and download as every other language.
                    ' No language skips the file check.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\eng.traineddata") Then
                        ' Even English data can be missing from the OCR folder, and then this
                        ' prompt appears like any other.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' The download form receives ENGLISH and is disposed once its dialog
                            ' closes.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("ENGLISH")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The English tag code is saved only after an OK from the download
                                ' dialog.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("ENGLISH"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' Releasing tbtnEnglish means no English toggle stays down without
                                ' eng.traineddata on disk.
                                tbtnEnglish.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' With eng.traineddata present, the English tag code is saved and the
                        ' function returns True without a dialog.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("ENGLISH"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' FRAKTUR has its own toggle, tbtnFraktur, separate from the Danish and Slovak
                ' Fraktur toggles.
                Case "FRAKTUR"
                    ' The label FRAKTUR checks deu-frak.traineddata, not the deu.traineddata used
                    ' by GERMAN. The two are separate files and separate settings values.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\deu-frak.traineddata") Then
                        ' This prompt is reached when deu-frak.traineddata is absent, even if
                        ' deu.traineddata for GERMAN is installed.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' The download form receives the bare label FRAKTUR, with no language
                            ' prefix.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("FRAKTUR")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The key FRAKTUR is distinct from DANISH-FRAKTUR and
                                ' SLOVAK-FRAKTUR, so each Fraktur variant stores its own value.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("FRAKTUR"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' Only tbtnFraktur is released. The Danish and Slovak Fraktur
                                ' toggles keep their state.
                                tbtnFraktur.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' deu-frak.traineddata exists, so the FRAKTUR choice is saved with no
                        ' prompt.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("FRAKTUR"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' FRENCH checks fra.traineddata, and its toggle is tbtnFrench.
                Case "FRENCH"
                    ' For example, a startup folder D:\Tools gives D:\Tools\OCR\fra.traineddata as
                    ' the file looked for.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\fra.traineddata") Then
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' The French download form is created only after the user answers Yes.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("FRENCH")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The French value is written to the Tag_Code user setting before
                                ' the toggles are changed.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("FRENCH"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnFrench is released, then A346 reports the failed download.
                                tbtnFrench.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' French data is already installed, so the choice is saved straight away.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("FRENCH"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' GERMAN releases tbtnGerman on a failed download. FRAKTUR has its own toggle, so
                ' the two never affect each other's button here.
                Case "GERMAN"
                    ' GERMAN checks deu.traineddata; FRAKTUR uses deu-frak.traineddata instead.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\deu.traineddata") Then
                        ' Missing deu.traineddata leads to this prompt, even when the Fraktur data
                        ' is installed.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' The download form is asked for GERMAN, not FRAKTUR.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("GERMAN")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' GERMAN and FRAKTUR store different Tesseract_Dict values under
                                ' the same Tag_Code setting, so the later choice replaces the
                                ' earlier one.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("GERMAN"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnGerman is released only on a non-OK download result.
                                tbtnGerman.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' deu.traineddata exists, so GERMAN is saved with no prompt.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("GERMAN"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' GREEK checks ell.traineddata, and its toggle is tbtnGreek.
                Case "GREEK"
                    ' GREEK checks ell.traineddata; the code differs from the label's first
                    ' letters.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\ell.traineddata") Then
                        ' The Greek prompt appears only when ell.traineddata is missing.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' The download form receives GREEK, not the ell code.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("GREEK")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Greek tag code is saved under the label key GREEK.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("GREEK"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnGreek is released after a download that does not end with
                                ' OK.
                                tbtnGreek.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' ell.traineddata exists, so the Greek choice is stored at once.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("GREEK"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' FINNISH follows GREEK rather than standing in alphabetical order. No two Case
                ' labels are equal, so the order of branches does not change which one runs.
                Case "FINNISH"
                    ' FINNISH checks fin.traineddata, and its toggle is tbtnFinnish.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\fin.traineddata") Then
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' The Finnish download form is disposed by ShowDownloadDialog on the
                            ' next line.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("FINNISH")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Finnish value goes to the same Tag_Code setting that every
                                ' other branch writes.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("FINNISH"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnFinnish is released when the Finnish download does not
                                ' report OK.
                                tbtnFinnish.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' fin.traineddata already exists, so Finnish is saved without a prompt.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("FINNISH"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' HEBREW checks heb.traineddata, and its toggle is tbtnHebrew.
                Case "HEBREW"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\heb.traineddata") Then
                        ' Declining the Hebrew prompt returns False and leaves tbtnHebrew as it
                        ' was.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' The download form receives HEBREW.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("HEBREW")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Hebrew tag code is saved only after the download form closes
                                ' with OK.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("HEBREW"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnHebrew is released when the Hebrew download fails or is
                                ' cancelled.
                                tbtnHebrew.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' heb.traineddata exists, so the Hebrew choice is saved straight away.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("HEBREW"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' HINDI checks hin.traineddata, and its toggle is tbtnHindi.
                Case "HINDI"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\hin.traineddata") Then
                        ' The Hindi prompt is shown only while hin.traineddata is missing.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("HINDI")
                            ' An OK from the Hindi download dialog leads to the save below.
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Hindi value comes from Tesseract_Dict under the key HINDI.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("HINDI"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnHindi is released after a failed Hindi download.
                                tbtnHindi.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' hin.traineddata exists, so Hindi is saved at once.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("HINDI"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' HUNGARIAN checks hun.traineddata, and its toggle is tbtnHungarian.
                Case "HUNGARIAN"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\hun.traineddata") Then
                        ' The Hungarian prompt appears when hun.traineddata is absent.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("HUNGARIAN")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Hungarian tag code is stored before the other toggles are
                                ' cleared.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("HUNGARIAN"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnHungarian is released on a non-OK download result.
                                tbtnHungarian.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' hun.traineddata exists, so Hungarian is saved without a dialog.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("HUNGARIAN"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' INDONESIAN checks ind.traineddata, and its toggle is tbtnIndonesian.
                Case "INDONESIAN"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\ind.traineddata") Then
                        ' The Indonesian prompt is reached only without ind.traineddata.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("INDONESIAN")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The value saved for Indonesian comes from the INDONESIAN key of
                                ' Tesseract_Dict.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("INDONESIAN"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnIndonesian is released when the Indonesian download does not
                                ' finish with OK.
                                tbtnIndonesian.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' ind.traineddata exists, so Indonesian is saved at once.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("INDONESIAN"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' ITALIAN checks ita.traineddata, and its toggle is tbtnItalian.
                Case "ITALIAN"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\ita.traineddata") Then
                        ' The Italian prompt is shown when ita.traineddata is missing.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("ITALIAN")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Italian tag code is written after an OK download result.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("ITALIAN"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnItalian is released after a failed Italian download.
                                tbtnItalian.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' ita.traineddata exists, so Italian is saved with no prompt.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("ITALIAN"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' JAPANESE checks jpn.traineddata, and its toggle is tbtnJapanese.
                Case "JAPANESE"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\jpn.traineddata") Then
                        ' The Japanese prompt is shown only while jpn.traineddata is missing.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("JAPANESE")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Japanese tag code is saved after the download form reports
                                ' OK.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("JAPANESE"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnJapanese is released after a failed Japanese download.
                                tbtnJapanese.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' jpn.traineddata exists, so Japanese is saved straight away.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("JAPANESE"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' KOREAN checks kor.traineddata, and its toggle is tbtnKorean.
                Case "KOREAN"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\kor.traineddata") Then
                        ' The Korean prompt is shown only while kor.traineddata is missing.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("KOREAN")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Korean value is stored under the shared Tag_Code setting.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("KOREAN"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnKorean is released when the Korean download is not confirmed
                                ' with OK.
                                tbtnKorean.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' kor.traineddata exists, so Korean is saved without a dialog.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("KOREAN"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' LATVIAN checks lav.traineddata, and its toggle is tbtnLatvian.
                Case "LATVIAN"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\lav.traineddata") Then
                        ' The Latvian prompt appears when lav.traineddata is absent.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("LATVIAN")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Latvian tag code is saved after an OK from the download
                                ' form.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("LATVIAN"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnLatvian is released after a failed Latvian download.
                                tbtnLatvian.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' lav.traineddata exists, so Latvian is saved at once.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("LATVIAN"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' LITHUANIAN checks lit.traineddata, and its toggle is tbtnLithuanian.
                Case "LITHUANIAN"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\lit.traineddata") Then
                        ' The Lithuanian prompt is shown when lit.traineddata is missing.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("LITHUANIAN")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Lithuanian value is written before removeChk_otherbtns_ocr
                                ' runs.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("LITHUANIAN"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnLithuanian is released after a non-OK result.
                                tbtnLithuanian.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' lit.traineddata exists, so Lithuanian is saved without a prompt.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("LITHUANIAN"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' NORWEGIAN checks nor.traineddata, and its toggle is tbtnNorwegian.
                Case "NORWEGIAN"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\nor.traineddata") Then
                        ' The Norwegian prompt is shown when nor.traineddata is missing.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("NORWEGIAN")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Norwegian tag code is saved only after the download reports
                                ' OK.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("NORWEGIAN"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnNorwegian is released after a failed Norwegian download.
                                tbtnNorwegian.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' nor.traineddata exists, so Norwegian is saved straight away.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("NORWEGIAN"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' POLISH checks pol.traineddata, and its toggle is tbtnPolish.
                Case "POLISH"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\pol.traineddata") Then
                        ' The Polish prompt is shown only while pol.traineddata is absent.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("POLISH")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Polish value comes from the POLISH key of Tesseract_Dict.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("POLISH"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnPolish is released when the Polish download is not
                                ' confirmed.
                                tbtnPolish.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' For example, "Polish" uppercases to POLISH, and with pol.traineddata
                        ' present this line saves its tag code before True is returned.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("POLISH"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' PORTUGUESE checks por.traineddata, and its toggle is tbtnPortuguese.
                Case "PORTUGUESE"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\por.traineddata") Then
                        ' The Portuguese prompt appears when por.traineddata is missing.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("PORTUGUESE")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Portuguese tag code is saved after an OK download result.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("PORTUGUESE"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnPortuguese is released after a failed Portuguese download.
                                tbtnPortuguese.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' por.traineddata exists, so Portuguese is saved without a dialog.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("PORTUGUESE"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' ROMANIAN checks ron.traineddata, and its toggle is tbtnRomanian.
                Case "ROMANIAN"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\ron.traineddata") Then
                        ' The Romanian prompt is shown when ron.traineddata is missing.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("ROMANIAN")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Romanian value is stored under the key ROMANIAN, not the ron
                                ' file code.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("ROMANIAN"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnRomanian is released when the Romanian download does not end
                                ' with OK.
                                tbtnRomanian.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' ron.traineddata exists, so Romanian is saved at once.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("ROMANIAN"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' RUSSIAN checks rus.traineddata, and its toggle is tbtnRussian.
                Case "RUSSIAN"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\rus.traineddata") Then
                        ' The Russian prompt is shown only while rus.traineddata is missing.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("RUSSIAN")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Russian tag code is saved after the download form reports
                                ' OK.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("RUSSIAN"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnRussian is released after a failed Russian download.
                                tbtnRussian.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' rus.traineddata exists, so Russian is saved straight away.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("RUSSIAN"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' SLOVAK checks slk.traineddata only. Installed Slovak Fraktur data does not
                ' satisfy this branch.
                Case "SLOVAK"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\slk.traineddata") Then
                        ' The Slovak prompt appears when slk.traineddata is missing, whatever the
                        ' state of slk-frak.traineddata.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' The download form is asked for SLOVAK, not SLOVAK-FRAKTUR.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("SLOVAK")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The standard Slovak entry of Tesseract_Dict is saved, separate
                                ' from the Fraktur one.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("SLOVAK"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' Plain SLOVAK releases tbtnSlovak_Stan.
                                tbtnSlovak_Stan.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' slk.traineddata exists, so standard Slovak is saved without a prompt.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("SLOVAK"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' SLOVAK-FRAKTUR releases tbtnSlovak_Frak, while plain SLOVAK releases
                ' tbtnSlovak_Stan.
                Case "SLOVAK-FRAKTUR"
                    ' SLOVAK-FRAKTUR checks slk-frak.traineddata, separate from SLOVAK's
                    ' slk.traineddata.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\slk-frak.traineddata") Then
                        ' The Slovak Fraktur prompt appears when slk-frak.traineddata is missing,
                        ' even if standard Slovak data is installed.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' The argument keeps the hyphen, so the form is asked for the Fraktur
                            ' variant.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("SLOVAK-FRAKTUR")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The SLOVAK-FRAKTUR value replaces any earlier Tag_Code choice,
                                ' including standard Slovak.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("SLOVAK-FRAKTUR"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' Only the Slovak Fraktur toggle is released. tbtnSlovak_Stan
                                ' keeps its state.
                                tbtnSlovak_Frak.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' slk-frak.traineddata exists, so Slovak Fraktur is saved at once.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("SLOVAK-FRAKTUR"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' SLOVENIAN checks slv.traineddata, and its toggle is tbtnSlovenian. The file
                ' differs from SLOVAK's slk.traineddata.
                Case "SLOVENIAN"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\slv.traineddata") Then
                        ' The Slovenian prompt is shown when slv.traineddata is missing.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("SLOVENIAN")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Slovenian tag code is saved after an OK download result.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("SLOVENIAN"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnSlovenian is released after a failed Slovenian download.
                                tbtnSlovenian.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' slv.traineddata exists, so Slovenian is saved without a dialog.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("SLOVENIAN"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' SPANISH checks spa.traineddata, and its toggle is tbtnSpanish.
                Case "SPANISH"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\spa.traineddata") Then
                        ' The Spanish prompt appears only while spa.traineddata is absent.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("SPANISH")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Spanish value comes from the SPANISH key of Tesseract_Dict.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("SPANISH"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnSpanish is released when the Spanish download does not
                                ' finish with OK.
                                tbtnSpanish.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' spa.traineddata exists, so Spanish is saved straight away.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("SPANISH"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' SERBIAN checks srp.traineddata, and its toggle is tbtnSerbian.
                Case "SERBIAN"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\srp.traineddata") Then
                        ' The Serbian prompt is shown when srp.traineddata is missing.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("SERBIAN")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Serbian tag code is saved after the download form reports
                                ' OK.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("SERBIAN"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnSerbian is released after a failed Serbian download.
                                tbtnSerbian.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' srp.traineddata exists, so Serbian is saved without a prompt.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("SERBIAN"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' SWEDISH checks swe.traineddata, and its toggle is tbtnSwedish.
                Case "SWEDISH"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\swe.traineddata") Then
                        ' The Swedish prompt appears when swe.traineddata is missing.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("SWEDISH")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Swedish value is stored in the shared Tag_Code setting.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("SWEDISH"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnSwedish is released when the Swedish download is not
                                ' confirmed.
                                tbtnSwedish.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' swe.traineddata exists, so Swedish is saved at once.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("SWEDISH"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' TAGALOG checks tgl.traineddata, and its toggle is tbtnTagalog.
                Case "TAGALOG"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\tgl.traineddata") Then
                        ' The Tagalog prompt is shown only while tgl.traineddata is absent.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("TAGALOG")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Tagalog tag code is saved after an OK download result.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("TAGALOG"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnTagalog is released after a failed Tagalog download.
                                tbtnTagalog.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' tgl.traineddata exists, so Tagalog is saved without a dialog.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("TAGALOG"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' THAI checks tha.traineddata, and its toggle is tbtnThai.
                Case "THAI"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\tha.traineddata") Then
                        ' The Thai prompt is shown when tha.traineddata is missing.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("THAI")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Thai value comes from the THAI key of Tesseract_Dict.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("THAI"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnThai is released when the Thai download does not end with
                                ' OK.
                                tbtnThai.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' tha.traineddata exists, so Thai is saved straight away.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("THAI"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' TURKISH checks tur.traineddata, and its toggle is tbtnTurkish.
                Case "TURKISH"
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\tur.traineddata") Then
                        ' The Turkish prompt appears when tur.traineddata is missing.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("TURKISH")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The Turkish tag code is saved after the download form reports
                                ' OK.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("TURKISH"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnTurkish is released after a failed Turkish download.
                                tbtnTurkish.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' tur.traineddata exists, so Turkish is saved without a prompt.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("TURKISH"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' The label is spelled UKRANIAN. Callers, frmDownloadOCR and the Tesseract_Dict
                ' key all receive that spelling, while the toggle is named tbtnUkrainian.
                Case "UKRANIAN"
                    ' UKRANIAN checks ukr.traineddata.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\ukr.traineddata") Then
                        ' A caller passing the spelling "Ukrainian" uppercases to UKRAINIAN,
                        ' matches no Case and never reaches this prompt.
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            ' The download form receives the UKRANIAN spelling, the same as the
                            ' Case label.
                            Dim objfrmDownloadOCR As New frmDownloadOCR("UKRANIAN")
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                ' The dictionary lookup uses the UKRANIAN spelling too, so the key
                                ' must be stored with that spelling for this line to succeed.
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("UKRANIAN"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' The toggle released here is tbtnUkrainian, whose name is spelled
                                ' differently from the label.
                                tbtnUkrainian.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' ukr.traineddata exists, so the UKRANIAN choice is saved without a
                        ' dialog.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("UKRANIAN"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
                ' VIETNAMESE is the last label tried. Text matching none of the labels leaves the
                ' Select with no action, and the function returns False.
                Case "VIETNAMESE"
                    ' VIETNAMESE checks vie.traineddata, and its toggle is tbtnVietnamese.
                    If Not System.IO.File.Exists(Application.StartupPath & "\OCR\vie.traineddata") Then
                        If XtraMessageBox.Show(MainModule.Message("A338"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                            Dim objfrmDownloadOCR As New frmDownloadOCR("VIETNAMESE")
                            ' The Vietnamese tag code is saved only after an OK from the download
                            ' form.
                            If ShowDownloadDialog(objfrmDownloadOCR) = System.Windows.Forms.DialogResult.OK Then
                                objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("VIETNAMESE"))
                                removeChk_otherbtns_ocr(Language)
                                Return True
                            Else
                                Check_OCR_langauage = False
                                ' tbtnVietnamese is released after a failed Vietnamese download.
                                tbtnVietnamese.Down = False
                                XtraMessageBox.Show(MainModule.Message("A346"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Error)
                            End If
                        End If
                    Else
                        ' vie.traineddata exists, so Vietnamese is saved at once.
                        objUserDefaults.SetTagCodeValue(MelranexUserSettings.UserSettings.UserProperty.Tag_Code, Tesseract_Dict.Item("VIETNAMESE"))
                        removeChk_otherbtns_ocr(Language)
                        Return True
                    End If
            End Select
        Catch ex As Exception
            ' This catches any exception from the file check, the message boxes, the download
            ' form, the settings write or the toggle clearing. The full exception text is logged,
            ' and the function returns False because no branch reached its Return True.
            WriteLog(ex.ToString)

            ' show_error decides whether the user also sees the raw exception text. When it is
            ' off, the failure appears only in the log, and the caller sees just False.
            If show_error Then Windows.Forms.MessageBox.Show(ex.ToString)
        End Try

    End Function

    ''' <summary>
    ''' Shows a download form modally and returns how it closed. A form shown with ShowDialog is not
    ''' disposed when it closes, so this helper disposes it once the dialog ends.
    ''' </summary>
    Private Function ShowDownloadDialog(ByVal objfrmDownloadOCR As frmDownloadOCR) As System.Windows.Forms.DialogResult
        ' There is no Catch, so an exception from the dialog is not swallowed here. It reaches the
        ' Catch of Check_OCR_langauage after the form is disposed.
        Try
            ' ShowDialog blocks until the form closes. The DialogResult is taken before the
            ' Finally runs, so disposing the form does not change the value returned.
            Return objfrmDownloadOCR.ShowDialog()
        Finally
            ' Dispose runs on the normal return and on an exception alike, so callers must not use
            ' the form after this call. Each branch builds a new form for every attempt.
            objfrmDownloadOCR.Dispose()
        End Try
    End Function

End Class
