Imports System.IO
Imports dvdoc = Melranex
Imports MelraNexDAL
Imports System.IO.StringReader
Imports MelraNexModuleBL
Imports MelraNexModuleForm
Imports MelraNexStruct
Imports MelraNexModuleFunctions
Imports ProfileProperty
Imports DevExpress.XtraEditors
Imports DBOperation
Imports DevExpress.XtraSpellChecker
Imports System.Drawing
Imports dvFilenameTemplateListing
Imports GdPicture
Imports dvAttachment

Partial Public Class frmAddFileFolder
    Inherits DevExpress.XtraEditors.XtraForm

#Region "Click Event Handlers"

    ''' <summary>
    ''' Only a file selection filed by file checks folder rights here. Every other case goes through
    ''' the autofill check.
    ''' </summary>
    Public Sub cmdImport_Click(sender As System.Object, e As System.EventArgs) Handles cmdImport.Click
        'If the selection is done as File but if destination is melranex then need to check current folder rights 
        If (rdgFiling.SelectedIndex = 0 AndAlso PropProf.DynamicFillingMode = ProfileProperty.ProfileProperty.FillingMode.ByFile) Then
            If (FileFolderRight(strFolderHeader, MainModule.RIGHT.NEWFILE, Nothing)) Then
                'DV-2163-- If cabinet is "restricted" then file cannot be archived
                If IsCabinetRestricted(strFolderHeader) Then
                    XtraMessageBox.Show(String.Format(Message("A412"), vbNewLine), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Me.DialogResult = DialogResult.Cancel
                    Me.Close()
                    Application.DoEvents()
                Else
                    ImportFileClick()
                End If
            Else
                XtraMessageBox.Show(Message("A49"), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Me.DialogResult = DialogResult.Cancel
                Me.Close()
                Application.DoEvents()
            End If

            ' This runs after either branch above, including the ones that cancel and close the
            ' dialog.
            If strfileIdPath(0) IsNot Nothing Then

                ' Keeps the folder part up to and including the last backslash and swaps in the
                ' edited name, so "C:\a\b.txt" with "c.pdf" typed becomes "C:\a\c.pdf". With no
                ' backslash, LastIndexOf gives -1 and only the typed name is kept.
                Dim Path As String = strfileIdPath(0).ToString().Substring(0, strfileIdPath(0).ToString().LastIndexOf("\") + 1)
                Dim autoTitle As String = Path
                autoTitle = autoTitle & txtfilename.Text.Trim()
                strfileIdPath(0) = autoTitle

            End If

        ElseIf (CheckIfOKAutofillingWithFolder() = True) Then
            ImportFileClick()
        End If
    End Sub

#End Region

#Region "Private Methods"

    'Check if the applied autofill allows importing folders
    Private Function CheckIfOKAutofillingWithFolder() As Boolean
        Try
            If IsAutoFillingApplied(PropProf.ProfileId.ToString) Then
                ' Any source row marked "EF" or "FF" in FILEFOLDER blocks the whole import while
                ' autofill is applied.
                If dsTree.Tables("SOURCE").AsEnumerable().Where(Function(n) n("FILEFOLDER").ToString() = "EF" Or n("FILEFOLDER").ToString() = "FF").Select(Function(n) n).Count > 0 Then
                    XtraMessageBox.Show(Message("A508"), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                Else
                    Return True
                End If
            Else
                'No autofilling rule applied in the selected value
                Return True
            End If
        Catch ex As Exception
            ' After an exception the function returns its default False, so the import is not
            ' started.
            WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns True when a required property is DBNull or blank after trimming. REQUIREDFIELD is
    ''' compared with the string "True". An exception also returns True.
    ''' </summary>
    Private Function RequiredFldCheck() As Boolean
        Try
            'dsFL_Prof --> Dataset of filing form
            If PropProf.dsFl_Prof.Tables("PROPERTIES").AsEnumerable().Where(Function(n) n("REQUIREDFIELD") = "True" And (n("PROPERTYVALUE") Is DBNull.Value OrElse Trim(n("PROPERTYVALUE").ToString()) = "")).Select(Function(n) n).Count > 0 Then
                Return True            ' If any of the error is present, return true
            Else
                Return False
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MsgBox(ex.ToString)
            End If
            Return True
        End Try
    End Function

#End Region

End Class
