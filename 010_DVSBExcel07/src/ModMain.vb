' Holds the add-in's shared state for Excel: button and checkbox flags, the tables of checked-out
' and opened documents, and the database connection. clsReceiveIPC sets the button flags as
' replies arrive. It also fills and drains ArrCheckOutDocument and ArrOpenDocument through
' AddHashTableData and RemoveHashTableData. objdb stays Nothing until CreateConnection has read
' the registry and built the connection without error, so that call must come before any use of
' objdb.
Imports JalraVex
Imports GalbeRio
Imports System.Collections.Generic
Imports Microsoft.Office.Interop

Module ModMain

	Public WithEvents objApplication As Excel.Application
	Public appVersion As Double      'Set version number

	Public Const MELRANEX_IDENTITY_SB As String = "MELRANEX_IDENTITY_SMB_V5.7"
	''' <summary>
	''' Same text as the window caption set in clsReceiveIPC.New, which uses its own literal rather
	''' than this constant, so changing one without the other breaks the match.
	''' </summary>
	Public Const DVSB_MESSAGEFROM As String = "MELRANEX_TO_EXCEL"

	Public objdb As DBOperation.clsSQLDBOperation
	Dim currentUserID As String = ""
	Dim sqlInstanceName As String
	Dim DBName As String
	Dim SApwd As String
	Dim strConn As String
	Dim DVsa As String
	Dim securityID As String = ""
	Public version As String = ""
	Public blnTestCheckin As Boolean
	''' <summary>
	''' Keys are document paths after GalbeRio.ModMain.RemovePeriodFromFolderName and values are the
	''' third message field from DVSV or DVCO replies. Keys compare case-sensitively because the
	''' Hashtable uses the default comparer.
	''' </summary>
	Public ArrCheckOutDocument As New Hashtable
	''' <summary>
	''' Same key scheme, filled by DVVF replies and emptied when a DVCO reply saves over or closes
	''' the matching open copy.
	''' </summary>
	Public ArrOpenDocument As New Hashtable
	Public HashOpenDocuments As New Hashtable

	Public blnSaveToLocal_fromImport As Boolean = False
	Public blnBackstageOpen As Boolean = False
	''' <summary>
	''' Fixed culture for the upper-casing in RemoveHashTableData, so value matching does not vary
	''' with the user's locale.
	''' </summary>
	Public Cl_En As New Globalization.CultureInfo("en-US", True)
	Public IsCheckinClick As Boolean = False

#Region "Buttons enabled/disbale"
	''' <summary>
	''' Plain backing fields with no side effects; all start False except the two DV save flags at
	''' the end of this region, which start True.
	''' </summary>
	Private _blnIsbtnSave_enabled As Boolean
	Public Property IsbtnSave_enabled() As Boolean
		Get
			Return _blnIsbtnSave_enabled
		End Get
		Set(ByVal Value As Boolean)
			_blnIsbtnSave_enabled = Value
		End Set
	End Property
	Private _blnIsbtnCheckin_enabled As Boolean
	Public Property IsbtnCheckin_enabled() As Boolean
		Get
			Return _blnIsbtnCheckin_enabled
		End Get
		Set(ByVal Value As Boolean)
			_blnIsbtnCheckin_enabled = Value
		End Set
	End Property
	Private _blnIsbtnCheckout_enabled As Boolean
	Public Property IsbtnCheckout_enabled() As Boolean
		Get
			Return _blnIsbtnCheckout_enabled
		End Get
		Set(ByVal Value As Boolean)
			_blnIsbtnCheckout_enabled = Value
		End Set
	End Property
	Private _blnIsbtnUndoCheckout_enabled As Boolean
	Public Property IsbtnUndoCheckout_enabled() As Boolean
		Get
			Return _blnIsbtnUndoCheckout_enabled
		End Get
		Set(ByVal Value As Boolean)
			_blnIsbtnUndoCheckout_enabled = Value
		End Set
	End Property
	Private _blnIsbtnView_enabled As Boolean
	Public Property IsbtnView_enabled() As Boolean
		Get
			Return _blnIsbtnView_enabled
		End Get
		Set(ByVal Value As Boolean)
			_blnIsbtnView_enabled = Value
		End Set
	End Property
	Private _blnIsbtnPanel_enabled As Boolean
	Public Property IsbtnPanel_enabled() As Boolean
		Get
			Return _blnIsbtnPanel_enabled
		End Get
		Set(ByVal Value As Boolean)
			_blnIsbtnPanel_enabled = Value
		End Set
	End Property
	Private _blnIsbtnSaveasNew_enabled As Boolean
	Public Property IsbtnSaveasNew_enabled() As Boolean
		Get
			Return _blnIsbtnSaveasNew_enabled
		End Get
		Set(ByVal Value As Boolean)
			_blnIsbtnSaveasNew_enabled = Value
		End Set
	End Property
	Private _blnIsckbProfile_checked As Boolean
	Public Property IsckbProfile_checked() As Boolean
		Get
			Return _blnIsckbProfile_checked
		End Get
		Set(ByVal Value As Boolean)
			_blnIsckbProfile_checked = Value
		End Set
	End Property
	Private _blnIsckbNotes_checked As Boolean
	Public Property IsckbNotes_checked() As Boolean
		Get
			Return _blnIsckbNotes_checked
		End Get
		Set(ByVal Value As Boolean)
			_blnIsckbNotes_checked = Value
		End Set
	End Property
	Private _blnIsckbDesc_checked As Boolean
	Public Property IsckbDesc_checked() As Boolean
		Get
			Return _blnIsckbDesc_checked
		End Get
		Set(ByVal Value As Boolean)
			_blnIsckbDesc_checked = Value
		End Set
	End Property
	Private _blnIsckbAll_checked As Boolean
	Public Property IsckbAll_checked() As Boolean
		Get
			Return _blnIsckbAll_checked
		End Get
		Set(ByVal Value As Boolean)
			_blnIsckbAll_checked = Value
		End Set
	End Property
	Private _blnIsbtnDVSaveAs_Enabled As Boolean = True
	Public Property IsbtnDVSaveAs_Enabled() As Boolean
		Get
			Return _blnIsbtnDVSaveAs_Enabled
		End Get
		Set(ByVal Value As Boolean)
			_blnIsbtnDVSaveAs_Enabled = Value
		End Set
	End Property

	Private _blnIsbtnDVSave_Enabled As Boolean = True
	Public Property IsbtnDVSave_Enabled() As Boolean
		Get
			Return _blnIsbtnDVSave_Enabled
		End Get
		Set(ByVal Value As Boolean)
			_blnIsbtnDVSave_Enabled = Value
		End Set
	End Property
#End Region

	Public blnMSOfficeRmvLocalSave As Boolean = False
	Public blnMSOfficeSaveOverride As Boolean = False
	Public blnEnableLocalSave As Boolean = False


	Public blnSave As Boolean = False

	Public blnEnableAutoStamp As Boolean = False
	Public strAutoStampIDFormula As String = ""
	Public iAutoStampPosition As Integer = 0
	Public iAutoStampPages As Integer = 0
	Public iAutoStampFont As Integer = 8

	''' <summary>
	''' Adds only when the key is absent or maps to Nothing, so the first value stored for a path
	''' wins: adding key P with 5 and then with 7 leaves P mapped to 5. Errors are logged, shown
	''' only when show_error is set, and never rethrown.
	''' </summary>
	Public Sub AddHashTableData(ByRef hashTbl As Hashtable, ByVal StrKet As String, ByVal strVal As String)
		Try
			If hashTbl(StrKet) Is Nothing Then
				hashTbl(StrKet) = strVal
			End If
		Catch ex As Exception
			WriteLog(ex.ToString())
			If show_error = True Then
				MsgBox(ex.ToString())
			End If
		End Try
	End Sub

	''' <summary>
	''' With blnVlaue True this removes by value. It walks the enumerator Count times and compares
	''' each value to StrKet, both trimmed and upper-cased under en-US, so " x.XLSX" matches "X.xlsx
	''' ". Only the first match is removed, and no match leaves the table unchanged. A Nothing value
	''' makes ToString throw, which is logged like any other error.
	''' </summary>
	Public Sub RemoveHashTableData(ByRef hashTbl As Hashtable, ByVal StrKet As String, Optional ByVal blnVlaue As Boolean = False)
		Try
			If blnVlaue Then
				Dim myenum As IDictionaryEnumerator = hashTbl.GetEnumerator()
				Dim strKey As String

				For i As Integer = 0 To hashTbl.Count - 1
					myenum.MoveNext()
					If myenum.Value.ToString().ToUpper(Cl_En).Trim() = StrKet.ToUpper(Cl_En).Trim() Then
						strKey = CStr(myenum.Key)
						Exit For
					End If
				Next

				If strKey IsNot Nothing Then
					hashTbl.Remove(strKey)

				End If
			Else
				If hashTbl(StrKet) IsNot Nothing Then hashTbl.Remove(StrKet)
			End If

		Catch ex As Exception
			WriteLog(ex.ToString())
			If show_error = True Then
				MsgBox(ex.ToString())
			End If
		End Try
	End Sub

	''' <summary>
	''' Returns True exactly when GalbeRio.ModMain.Check_MelraNexRunning does. Otherwise it returns
	''' False, first showing a warning built from My.Resources.msg1 unless blnMessage is False.
	''' </summary>
	Public Function check_DV_Before(Optional ByVal blnMessage As Boolean = True) As Boolean
		Try
			If GalbeRio.ModMain.Check_MelraNexRunning() = False Then
				If blnMessage Then
					MessageBox.Show(String.Format(My.Resources.msg1, GalbeRio.ModMain.strDVTitleLongClient), GalbeRio.ModMain.strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Warning)

				End If
				Return False
			Else
				Return True
			End If

		Catch ex As Exception
			WriteLog(ex.ToString())
			If show_error = True Then
				MsgBox(ex.ToString())
			End If
		End Try
	End Function

	''' <summary>
	''' Reads the user ID, SQL instance, database name and stored password from
	''' HKCU\SOFTWARE\MELRANEX\DVSB and passes the password through DecryptString before building
	''' objdb. A missing key leaves dvsbKey Nothing, so the first GetValue throws. Any failure is
	''' logged and rethrown, and objdb keeps its previous value because it is assigned last.
	''' </summary>
	Public Sub CreateConnection()
		Try

			Using dvsbKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("SOFTWARE\MELRANEX\DVSB", False)
				currentUserID = dvsbKey.GetValue("SYSLG")
				sqlInstanceName = dvsbKey.GetValue("SQLINSTANCENAME")

				DBName = dvsbKey.GetValue("DBNAME")

				'Decrypt DB password retrieved from registry
				SApwd = dvsbKey.GetValue("DBPWD")
			End Using
			SApwd = GalbeRio.ModMain.DecryptString(SApwd, "", False)


			strConn = GalbeRio.ModMain.GetSQLConnectionStringBuilder(sqlInstanceName, "DVSBSA", SApwd, DBName, "True", "True", Nothing, Nothing, "True")

			'Gets the databaseoperation class ("objdb") to execute the SP's.
			objdb = New DBOperation.clsSQLDBOperation(strConn)

		Catch ex As Exception
			WriteLog(ex.ToString())
			If show_error = True Then
				MessageBox.Show(ex.ToString())
			End If
			Throw ex
		End Try
	End Sub
End Module
