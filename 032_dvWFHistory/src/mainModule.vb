Imports DBOperation
Imports JalraVex

''' <summary>What the signature log lists: one file's signatures, or the chosen users' over all files.</summary>
Public Enum ViewMode
    SingleFile
    MultiFiles
    AllFiles
    SingleUser
    ' The Server Manager's name for the log over all files.
    None = AllFiles
End Enum

''' <summary>The state the history control shares with the forms it opens.</summary>
Public Module mainModule
    Public Enum UseAt
        Client = 0
        Server = 1
    End Enum
    Public ControlUseAtMain As UseAt = UseAt.Client
    Public objDB As clsSQLDBOperation
    Public objUserDefaults As MelranexUserSettings.UserSettings
    Public newImage As System.Drawing.Icon
    Public msgTitle As String
    Public arrParam As ArrayList
    Public arrValue As ArrayList
    Public openVaultMainNodeName As String

    ''' <summary>Caption of the repository root in the open-vault tree (SERVERSETTINGS ROOTNODE).</summary>
    Public Function getDVRootNodeName() As String
        Return CStr(objDB.cmdExecuteScalar("SELECT TAGVAL FROM SERVERSETTINGS WHERE TAGNAME='ROOTNODE'", False))
    End Function

    ''' <summary>The check list inside a CheckedComboBoxEdit's drop-down window, or Nothing.</summary>
    Friend Function GetPopupListBox(ByVal sender As Object) As DevExpress.XtraEditors.CheckedListBoxControl
        Dim popup As Control = TryCast(sender, DevExpress.Utils.Win.IPopupControl).PopupWindow
        For Each c As Control In popup.Controls
            For Each cc As Control In c.Controls
                If TypeOf cc Is DevExpress.XtraEditors.CheckedListBoxControl Then Return CType(cc, DevExpress.XtraEditors.CheckedListBoxControl)
            Next
        Next
        Return Nothing
    End Function
End Module
