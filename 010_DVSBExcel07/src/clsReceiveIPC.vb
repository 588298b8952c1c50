' Receives pipe-separated status replies and applies them to Excel's open workbooks and to
' ModMain's shared state. The class owns a hidden native window whose caption is fixed when it is
' constructed. ReceiveIPCMessage picks a branch by the message prefix and then saves, opens,
' activates or closes workbooks. It records or drops paths in ArrCheckOutDocument and
' ArrOpenDocument and resets the ModMain button flags to match the new document state.
Imports System
Imports System.IO
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.Office.Interop
Public Class clsReceiveIPC
	Inherits NativeWindow
	Implements IDisposable

	''' <summary>
	''' Destroys the window only if one exists; DestroyHandle resets Handle to zero, so a second
	''' Dispose does nothing.
	''' </summary>
	Public Sub Dispose() Implements IDisposable.Dispose
		If Not (Me.Handle.Equals(IntPtr.Zero)) Then
			Me.DestroyHandle()
		End If
	End Sub
#Region "Global Variables"
	Private extenTion As String = "tmp"
	Private sendPath As String = ""
	Private idpath As String
	''' <summary>
	''' Fields of the most recent message, overwritten on every call.
	''' </summary>
	Private arrMessage() As String
#End Region
	Public Sub New()
		Me.ReleaseHandle()
		Dim Params As New System.Windows.Forms.CreateParams()
		Params.Caption = "MELRANEX_TO_EXCEL"
		Me.CreateHandle(Params)
	End Sub

	''' <summary>
	''' Sequential layout mirroring the Win32 COPYDATASTRUCT that a WM_COPYDATA message points to: a
	''' caller value, a byte count and a pointer to the bytes.
	''' </summary>
	<StructLayout(LayoutKind.Sequential, Charset:=CharSet.Ansi)> _
	Private Structure CopyData
		Public dwData As IntPtr
		Public cbData As Int32
		Public lpData As IntPtr
	End Structure

	Const WM_COPYDATA As Integer = &H4A

	Const WM_CLOSE As Integer = &H10
	Const WM_DESTROY As Integer = &H2

	''' <summary>
	''' Each branch reads fields by position without checking the array length, so a message shorter
	''' than its branch expects throws IndexOutOfRangeException to the caller. The success flag is
	''' field 1, or field 4 for DVSV, and "1" means success.
	''' </summary>
	Public Sub ReceiveIPCMessage(ByVal message As String)
		Dim isdocOpen As Boolean
		If message.StartsWith("DVSV|") Then
			arrMessage = message.Split("|"c)
			' Example: "DVSV|C:\a\x.xlsx|D:\v\x.xlsx|42|1" finds the open workbook whose FullName
			' is C:\a\x.xlsx, creates D:\v, saves the workbook as D:\v\x.xlsx and records that
			' path with value 42.
			If arrMessage(4).Trim() = "1" Then
				For i = 1 To Globals.ThisAddIn.Application.Workbooks.Count
					If arrMessage(1).Trim() = Globals.ThisAddIn.Application.Workbooks(i).FullName Then
						If Not (arrMessage(2).Trim() = "") Then
							System.IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(arrMessage(2)))
							Globals.ThisAddIn.Application.Workbooks(i).SaveAs(arrMessage(2).ToString(), Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value, , Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value)
						End If
						Globals.ThisAddIn.Application.Workbooks(i).Activate()
						If Not (arrMessage(2).Trim() = "") Then AddHashTableData(ModMain.ArrCheckOutDocument, GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(2).ToString()), arrMessage(3))
						ModMain.IsbtnSave_enabled = False
						ModMain.IsbtnCheckin_enabled = True
						ModMain.IsbtnCheckout_enabled = False
						ModMain.IsbtnUndoCheckout_enabled = True
						ModMain.IsbtnSaveasNew_enabled = True
						' After SaveAs the workbook's FullName is field 2, so this delete touches
						' only the old copy; any delete error is ignored.
						If arrMessage(1).Contains("Melranex\Addins\Src") Then
							Try
								File.Delete(arrMessage(1))
							Catch ex As Exception
							End Try
						End If
						Exit For
					End If
				Next
			End If
		ElseIf message.StartsWith("DVCI|") Then
			arrMessage = message.Split("|"c)
			If arrMessage(1).Trim() = "1" Then
				' Mode "SN" keeps check-in and undo enabled. Any other mode re-enables checkout,
				' and Save is enabled only when a workbook is open. The path is dropped from
				' ArrCheckOutDocument in both cases.
				If arrMessage(3).Trim() = "SN" Then
					ModMain.IsbtnCheckin_enabled = True
					ModMain.IsbtnCheckout_enabled = False
					ModMain.IsbtnUndoCheckout_enabled = True
					ModMain.IsbtnSave_enabled = False
				Else
					ModMain.IsbtnCheckin_enabled = False
					ModMain.IsbtnCheckout_enabled = True
					ModMain.IsbtnUndoCheckout_enabled = False
					ModMain.IsbtnSaveasNew_enabled = False
					If Globals.ThisAddIn.Application.Workbooks.Count > 0 Then
						ModMain.IsbtnSave_enabled = True
					End If
				End If
				RemoveHashTableData(ModMain.ArrCheckOutDocument, GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(2).ToString()))
			Else
				ModMain.IsbtnCheckin_enabled = False
				ModMain.IsbtnCheckout_enabled = True
				ModMain.IsbtnUndoCheckout_enabled = False
				ModMain.IsbtnSaveasNew_enabled = False
				' IsCheckinClick is ModMain's flag, reachable unqualified because module members
				' are in scope project-wide.
				IsCheckinClick = False
			End If
		ElseIf message.StartsWith("DVUC|") Then
			arrMessage = message.Split("|"c)
			If arrMessage(1).Trim() = "1" Then
				ModMain.IsbtnUndoCheckout_enabled = False
				ModMain.IsbtnCheckin_enabled = False
				ModMain.IsbtnCheckout_enabled = True
				If Globals.ThisAddIn.Application.Workbooks.Count = 0 Then
					ModMain.IsbtnSave_enabled = False
				Else
					ModMain.IsbtnSave_enabled = True
				End If
				RemoveHashTableData(ModMain.ArrCheckOutDocument, GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(2)))
			Else
				ModMain.IsbtnCheckin_enabled = False
				ModMain.IsbtnCheckout_enabled = True
				ModMain.IsbtnUndoCheckout_enabled = False
			End If

		ElseIf message.StartsWith("DVCO|") Then
			' Fields are 1 status, 2 target path, 3 stored value, 4 open-copy flag, 5 that copy's
			' full name and 6 a marker. A failed reply with exactly three fields shows field 2 as
			' a message instead.
			arrMessage = message.Split("|"c)
			If arrMessage(1).Trim() = "1" Then
				AddHashTableData(ModMain.ArrCheckOutDocument, GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(2).ToString()), arrMessage(3))
				If arrMessage(4).Trim() <> "0" Then
					For i = 1 To Globals.ThisAddIn.Application.Workbooks.Count
						If Globals.ThisAddIn.Application.Workbooks(i).FullName = arrMessage(5).ToString() Then
							Dim strRootFoldername As String = DVImport.MainModule.objUserDefaults.GetTagCodeValue(JalraVex.MelranexUserSettings.UserSettings.UserProperty.LocalVaultLocation, Nothing)
							' Compares the part of field 2 after the local vault root with the
							' part of field 5 that starts 10 characters past where "Melranex"
							' begins. If they are equal, any file at field 2 is deleted and the
							' open copy is saved there; otherwise the copy is closed. Either way
							' field 5 leaves ArrOpenDocument.
							If arrMessage(2).Substring(arrMessage(2).ToString().IndexOf(strRootFoldername) + strRootFoldername.Length) = arrMessage(5).ToString().Substring(arrMessage(5).ToString().IndexOf("Melranex") + 10) Then
								If File.Exists(arrMessage(2).ToString()) Then
									File.Delete(arrMessage(2).ToString())
								End If
								Globals.ThisAddIn.Application.Workbooks(i).SaveAs(arrMessage(2).ToString(), Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value, , Missing.Value, Missing.Value, Missing.Value, Missing.Value, Missing.Value)
								RemoveHashTableData(ModMain.ArrOpenDocument, GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(5).ToString()))

								Exit For
							Else
								Try
									Globals.ThisAddIn.Application.Workbooks(i).Close(Missing.Value, Missing.Value, Missing.Value)
								Catch ex As Exception

								End Try
								RemoveHashTableData(ModMain.ArrOpenDocument, GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(5).ToString()))

								' Leaving at once matters because Close shrinks the Workbooks
								' collection, so continuing the index loop could run past its end.
								Exit For
							End If
						End If
					Next
				End If
				' For this marker the document is opened only when no workbook already has field 2
				' as its FullName. On the other path a failed open shows the error and returns
				' before any button flag changes.
				If arrMessage(6) = "ALLREADYCHECKOUT" Then
					For i = 1 To Globals.ThisAddIn.Application.Workbooks.Count
						If Globals.ThisAddIn.Application.Workbooks(i).FullName = arrMessage(2).ToString() Then
							Globals.ThisAddIn.Application.Workbooks(i).Activate()
							isdocOpen = True
							Exit For
						End If
					Next
					If isdocOpen = False Then
						Globals.ThisAddIn.Application.Workbooks.Open(GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(2).ToString()))
					End If
				Else
					Try
						Globals.ThisAddIn.Application.Workbooks.Open(GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(2).ToString()))
					Catch ex As Exception
						MsgBox(ex.Message, MsgBoxStyle.Critical, GalbeRio.ModMain.strDVTitleClient)
						Exit Sub
					End Try
				End If
				' DoEvents pumps pending window messages after the activation and before the flags
				' are set.
				For i = 1 To Globals.ThisAddIn.Application.Workbooks.Count
					If Globals.ThisAddIn.Application.Workbooks(i).FullName = arrMessage(2).ToString() Then
						Globals.ThisAddIn.Application.Workbooks(i).Activate()
						System.Windows.Forms.Application.DoEvents()
						Exit For
					End If
				Next
				ModMain.IsbtnUndoCheckout_enabled = True
				ModMain.IsbtnCheckin_enabled = True
				ModMain.IsbtnCheckout_enabled = False
				ModMain.IsbtnSaveasNew_enabled = True
				ModMain.IsbtnSave_enabled = False
			ElseIf arrMessage.Length = 3 Then
				MsgBox(arrMessage(2), MsgBoxStyle.Information, GalbeRio.ModMain.strDVTitleClient)
			End If


		ElseIf message.StartsWith("DVVF|") Then
			arrMessage = message.Split("|"c)
			If arrMessage(1).Trim() = "1" Then
				AddHashTableData(ModMain.ArrOpenDocument, GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(2).ToString()), arrMessage(3))

				' With marker "INUSE" the workbook already open at field 2 is activated. Otherwise
				' it is opened read-only, which is the third Workbooks.Open argument.
				If arrMessage(4) = "INUSE" Then
					For i = 1 To Globals.ThisAddIn.Application.Workbooks.Count
						If Globals.ThisAddIn.Application.Workbooks(i).FullName = arrMessage(2).ToString() Then
							Globals.ThisAddIn.Application.Workbooks(i).Activate()
							Exit For
						End If
					Next
				Else
					Globals.ThisAddIn.Application.Workbooks.Open(GalbeRio.ModMain.RemovePeriodFromFolderName(arrMessage(2).ToString()), , True)
				End If
				ModMain.IsbtnCheckin_enabled = False
				ModMain.IsbtnCheckout_enabled = True
				ModMain.IsbtnUndoCheckout_enabled = False
				ModMain.IsbtnSaveasNew_enabled = False
				ModMain.IsbtnSave_enabled = True
			End If
		End If
	End Sub


End Class
