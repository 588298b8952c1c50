''' <summary>
''' Handles text messages from another process: each message is a set of fields separated by "|",
''' and its prefix (DVSV, DVCI, DVUC, DVCO or DVVF) chooses the branch. Depending on the fields, the
''' branch saves, opens, focuses or closes AutoCAD drawings, deletes files, adds or removes paths in
''' the ArrCheckOutDocument and ArrOpenDocument tables, and sets which of btnSave, btnCheckin,
''' btnundoCheckout and btnSaveAsNewFile are enabled. The tables and buttons are shared state, so
''' the button states one message leaves behind are where the next message starts. A message with an
''' unknown prefix changes nothing. Any exception, including one from a message with too few fields,
''' is logged and is shown only when show_error is set.
''' </summary>
Public Class clsReceiveIPC
    ''' <summary>
    ''' Shared, so every instance uses the one DocumentManager read when the class is first used.
    ''' </summary>
    Public Shared docMan As Autodesk.AutoCAD.ApplicationServices.DocumentCollection = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager
    Private sendPath As String = ""
    Private idpath As String
    ''' <summary>
    ''' Holds the fields of the latest message and is overwritten by each call; field 0 is always
    ''' the prefix.
    ''' </summary>
    Private arrMessage() As String

    Public Sub ReceiveIPCMessage(ByVal message As String)
        Dim intdocCount As Integer
        Dim activedoc As Integer
        Dim blncheck As Boolean
        Try
            If message.StartsWith("DVSV|") Then
                arrMessage = message.Split("|"c)
                ' The branch acts only when field 4 is exactly "1"; field 1 is the source path,
                ' field 2 the target path and field 3 the value stored with the target.
                If arrMessage(4) = "1" Then
                    ' The count is read once, so the loop bound does not change if a drawing is
                    ' saved or closed during the loop.
                    intdocCount = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.Count
                    For activedoc = 1 To intdocCount
                        ' Only the text after the last backslash is compared, so the active
                        ' drawing matches by file name whatever its folder; the comparison is
                        ' case-sensitive.
                        If arrMessage(1).Split("\"c).Last = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Name.Split("\"c).Last Then
                            ' Filed by folder, the reply has no local path (as Word's add-in reads it): the drawing stays where it is.
                            If arrMessage(2) <> "" Then
                            ' Creates the target's folder first so that SaveAs has a directory to
                            ' write into; it does nothing if the folder already exists.
                            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(arrMessage(2)))
                            Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database.SaveAs(arrMessage(2).ToString(), True, Autodesk.AutoCAD.DatabaseServices.DwgVersion.AC1027, Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database.SecurityParameters)
                            End If
                            ' The checkout table gets an entry only when there is a target path,
                            ' keyed by that path with field 3 as its value.
                            If arrMessage(2) <> "" Then AddHashTableData(ArrCheckOutDocument, arrMessage(2).ToString, arrMessage(3))
                            btnSave.IsEnabled = False
                            btnCheckin.IsEnabled = True
                            btnundoCheckout.IsEnabled = True
                            btnSaveAsNewFile.IsEnabled = True

                            ' The source file is deleted only when its path contains this folder
                            ' fragment with exactly this casing; other source files stay on disk.
                            If arrMessage(1).Contains("Melranex\Addins\Src") Then
                                IO.File.Delete(arrMessage(1))
                            End If
                        End If
                    Next
                End If
            ElseIf message.StartsWith("DVCI|") Then
                arrMessage = message.Split("|"c)
                ' Field 1 equal to "1" takes the first branch, and field 2 is the key removed from
                ' the checkout table; any other value only disables the check-in buttons and
                ' clears IscheckinClick.
                If arrMessage(1) = "1" Then
                    ' With "SN" in field 3 the check-in buttons stay enabled; otherwise they are
                    ' disabled only when no drawing is left open.
                    If arrMessage(3) = "SN" Then
                        btnCheckin.IsEnabled = True
                        btnundoCheckout.IsEnabled = True
                        btnSave.IsEnabled = False
                    Else
                        If Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.Count = 0 Then
                            btnCheckin.IsEnabled = False
                            btnundoCheckout.IsEnabled = False
                            btnSaveAsNewFile.IsEnabled = False
                        End If
                    End If
                    RemoveHashTableData(ArrCheckOutDocument, arrMessage(2).ToString, True)
                Else
                    btnCheckin.IsEnabled = False
                    btnundoCheckout.IsEnabled = False
                    btnSaveAsNewFile.IsEnabled = False
                    IscheckinClick = False
                End If
            ElseIf message.StartsWith("DVUC|") Then
                arrMessage = message.Split("|"c)
                If arrMessage(1) = "1" Then
                    btnundoCheckout.IsEnabled = False
                    btnCheckin.IsEnabled = False
                    ' Save stays available only while at least one drawing is open.
                    If Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.Count <> 0 Then
                        btnSave.IsEnabled = True
                    Else
                        btnSave.IsEnabled = False
                    End If
                    RemoveHashTableData(ArrCheckOutDocument, arrMessage(2), False)
                Else
                    btnundoCheckout.IsEnabled = False
                    btnCheckin.IsEnabled = False
                End If
            ElseIf message.StartsWith("DVCO|") Then
                arrMessage = message.Split("|"c)
                If arrMessage(1) = "1" Then
                    ' Field 2 is the checked-out path and field 3 its table value; field 4 not
                    ' equal to "0" first runs DVImport and may save or close the drawing named in
                    ' field 5.
                    AddHashTableData(ArrCheckOutDocument, arrMessage(2).ToString, arrMessage(3))
                    If Not arrMessage(4) = "0" Then
                        DVImport.MainModule.Main(New String(0) {})

                        intdocCount = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.Count
                        For activedoc = 1 To intdocCount
                            If Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Name = arrMessage(5).ToString Then
                                ' The working folder from user settings marks where the relative
                                ' part of field 2 begins.
                                Dim strCAdWorkingFolder As String = CStr(DVImport.MainModule.objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.CadworkingFolder, Nothing))

                                ' Compares the text of field 2 after the working folder with the
                                ' text of field 5 starting 10 characters past "Melranex". If
                                ' either marker is missing, IndexOf gives -1: field 2 is then cut
                                ' at (folder length minus 1) and field 5 at character 9, which
                                ' usually makes the two unequal.
                                If arrMessage(2).Substring(arrMessage(2).ToString.IndexOf(strCAdWorkingFolder) + strCAdWorkingFolder.Length) = arrMessage(5).ToString.Substring(arrMessage(5).ToString.IndexOf("Melranex") + 10) Then
                                    'Save As
                                    If IO.File.Exists(arrMessage(2).ToString) Then
                                        IO.File.Delete(arrMessage(2).ToString)
                                    End If

                                    Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database.SaveAs(arrMessage(2).ToString(), True, Autodesk.AutoCAD.DatabaseServices.DwgVersion.AC1027, Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Database.SecurityParameters)
                                    RemoveHashTableData(ArrOpenDocument, arrMessage(5).ToString, False)
                                Else
                                    Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Window.Close()
                                    RemoveHashTableData(ArrOpenDocument, arrMessage(5).ToString, False)
                                End If

                                ' Stops at the first match, so at most one drawing is saved or
                                ' closed.
                                Exit For
                            End If
                        Next


                    End If

                    ' "ALLREADYCHECKOUT" reuses an already open drawing named field 2 when there
                    ' is one. Any other value discards Doc without saving and opens field 2 fresh.
                    If arrMessage(6) = "ALLREADYCHECKOUT" Then
                        For activedoc = 1 To Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.Count
                            If Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Name = arrMessage(2).ToString Then
                                Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Window.Focus()
                                blncheck = True
                                Exit For
                            End If
                        Next
                        ' blncheck starts as False, so field 2 is opened unless the loop found it
                        ' already active.
                        If Not blncheck Then
                            doccol.Open(arrMessage(2).ToString)
                        End If
                    Else
                        Doc.CloseAndDiscard()
                        doccol.Open(arrMessage(2).ToString)
                    End If

                    For activedoc = 1 To Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.Count
                        ' Unlike the earlier checks, this comparison ignores case, so a drawing
                        ' opened with different casing is still focused.
                        If Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Name.ToUpper(Cl_En) = arrMessage(2).ToString.ToUpper(Cl_En) Then
                            Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Window.Focus()
                            Exit For
                        End If
                    Next

                    btnundoCheckout.IsEnabled = True
                    btnCheckin.IsEnabled = True
                    btnSaveAsNewFile.IsEnabled = True
                    btnSave.IsEnabled = False
                ElseIf arrMessage.Length = 3 Then
                    MsgBox(arrMessage(2), MsgBoxStyle.Information, GalbeRio.ModMain.strDVTitleClient)
                End If
            ElseIf message.StartsWith("DVVF|") Then
                arrMessage = message.Split("|"c)
                If arrMessage(1) = "1" Then
                    ' Field 2 goes into the open-document table with field 3 as its value.
                    AddHashTableData(ArrOpenDocument, arrMessage(2).ToString, arrMessage(3))
                    ' When field 4 is "INUSE" and the active drawing is field 2, Doc is saved
                    ' under its own name and closed.
                    If arrMessage(4) = "INUSE" Then
                        intdocCount = Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.Count
                        For activedoc = 1 To intdocCount
                            If Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument.Name = arrMessage(2).ToString Then
                                Doc.CloseAndSave(Doc.Name)
                            End If
                        Next
                    End If
                    ' After this message only Save is enabled.
                    btnCheckin.IsEnabled = False
                    btnundoCheckout.IsEnabled = False
                    btnSaveAsNewFile.IsEnabled = False
                    btnSave.IsEnabled = True
                End If

            End If
        Catch ex As Exception
            GalbeRio.ModMain.WriteLog(ex.ToString())

            If GalbeRio.ModMain.show_error Then System.Windows.Forms.MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class
