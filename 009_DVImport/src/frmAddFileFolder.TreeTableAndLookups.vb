Imports System.IO
Imports JalraVex

Partial Public Class frmAddFileFolder
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>
    ''' The list of files and folders to import (dsTree's SOURCE): one row per path, keyed by PATH, under its folder's
    ''' row (PARENT). FILEFOLDER: DF a file added by itself, FF a file of an added folder, F a folder; DIR the folder
    ''' path inside the destination (a folder's own, a file's parent's), DIRID the same path as the folders get made.
    ''' The tree shows this table.
    ''' </summary>
    Private ReadOnly Property TreeTable() As DataTable
        Get
            Dim dt As New DataTable("SOURCE")
            For Each strCol As String In {"NAME", "PATH", "DIR", "DIRID", "FILEFOLDER", "PARENT", "HASHCODE", "SECTION"}
                dt.Columns.Add(strCol, GetType(String))
            Next
            dt.Columns.Add("CREATEDDATE", GetType(Object))
            dt.PrimaryKey = New DataColumn() {dt.Columns("PATH")}
            trvAdd.KeyFieldName = "PATH"
            trvAdd.ParentFieldName = "PARENT"
            trvAdd.DataSource = dt
            Return dt
        End Get
    End Property

    ''' <summary>
    ''' Adds one path to the list: strKind "direct" (picked by itself), "file" (in a picked folder) or "folder" (a folder
    ''' of a picked folder without files). A file's folder gets its row first; a folder's row takes the rows already
    ''' listed beneath it.
    ''' </summary>
    Private Sub addRecord(ByVal strPath As String, ByVal strKind As String, ByVal createdDate As Object)
        Dim dt As DataTable = dsTree.Tables("SOURCE")
        Dim dr As DataRow = dt.NewRow
        dr("PATH") = strPath
        dr("NAME") = IO.Path.GetFileName(strPath)
        dr("CREATEDDATE") = If(createdDate, DBNull.Value)
        Select Case strKind.ToLower(Cl_En)
            Case "direct"
                dr("FILEFOLDER") = "DF"
                dr("DIR") = ""
                intFileCount += 1
            Case "file"
                Dim drFolder As DataRow = dt.Rows.Find(IO.Path.GetDirectoryName(strPath))
                If drFolder Is Nothing Then
                    addRecord(IO.Path.GetDirectoryName(strPath), "folder", Nothing)
                    drFolder = dt.Rows.Find(IO.Path.GetDirectoryName(strPath))
                End If
                dr("FILEFOLDER") = "FF"
                dr("PARENT") = drFolder("PATH")
                dr("DIR") = drFolder("DIR")
                intFileCount += 1
            Case Else
                Dim drParent As DataRow = dt.Rows.Find(IO.Path.GetDirectoryName(strPath))
                dr("FILEFOLDER") = "F"
                If drParent IsNot Nothing Then
                    dr("PARENT") = drParent("PATH")
                    dr("DIR") = drParent("DIR") & "\" & dr("NAME")
                Else
                    dr("DIR") = "\" & dr("NAME")
                End If
                ' rows listed before their folder: they move under it
                For Each drChild As DataRow In dt.Rows
                    If drChild("PATH").ToString.StartsWith(strPath & IO.Path.DirectorySeparatorChar) Then
                        If drChild("PARENT") Is DBNull.Value AndAlso drChild("FILEFOLDER") <> "DF" Then drChild("PARENT") = strPath
                        If drChild("FILEFOLDER") <> "DF" Then drChild("DIR") = dr("DIR") & drChild("DIR")
                        drChild("DIRID") = drChild("DIR")
                    End If
                Next
                intFolderCount += 1
        End Select
        dr("DIRID") = dr("DIR")
        dt.Rows.Add(dr)
        trvAdd.RefreshDataSource()
    End Sub

    ''' <summary>The user's skin (HKCU Software\Melranex\DVSB SKIN) for the open dialog.</summary>
    Private ReadOnly Property strSkinName() As String
        Get
            Using key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Melranex\DVSB", False)
                Return If(key Is Nothing, "", CStr(key.GetValue("SKIN", "")))
            End Using
        End Get
    End Property

    ''' <summary>The destination's profiles for the profile picker, and the workflows of the profile.</summary>
    Private Sub GetProfile()
        PropProf.clear_lkpProfile(strUserId, ConnectionString)
        ' As the list is refilled when files are added: the folder's profiles, or those that file by profile.
        If rdgFiling.SelectedIndex = 0 Then
            PropProf.GetLookupData(strFolderHeader, False, False)
        Else
            PropProf.getProfilebased_filling("-1", False, strFolderHeader)
        End If
        FillWF()
    End Sub

    ''' <summary>The sections of the destination's cabinet for the section picker.</summary>
    Private Sub GetSection()
        Dim dtSection As DataTable = objDB.storeProcedureDataTable("GETSECTIONS", New ArrayList From {"FOLDERID"}, New ArrayList From {sectionID})
        lkupSection.Properties.DataSource = dtSection
        lkupSection.Properties.DisplayMember = "SECTIONNAME"
        lkupSection.Properties.ValueMember = "SECTIONID"
        lkupSection.EditValue = Nothing
    End Sub

    ''' <summary>True when the path names a file or folder of the repository.</summary>
    Private Function IsFileFolderExistByPath(ByVal strPath As String) As Boolean
        Return Not String.IsNullOrEmpty(PropProf.IsFileFolderExistByPath(strPath))
    End Function

    ''' <summary>
    ''' The index values of each listed file and folder (from the profile control) as rows of dsFile's FILEPROPERTIES and
    ''' FOLDERPROPERTIES, by source path.
    ''' </summary>
    Private Sub FillProperty()
        For Each drItem As DataRow In dsTree.Tables("SOURCE").Rows
            Dim strPropIds As String = "", strPropVals As String = "", strProfId As String = ""
            PropProf.GetFilePropIdPropval(drItem("PATH").ToString, strPropIds, strPropVals, strProfId)
            If strPropIds = "" Then Continue For
            Dim blnFolder As Boolean = drItem("FILEFOLDER") = "F"
            Dim dtProp As DataTable = dsFile.Tables(If(blnFolder, "FOLDERPROPERTIES", "FILEPROPERTIES"))
            Dim arrVals() As String = strPropVals.Split("♠"c)
            Dim arrIds() As String = strPropIds.TrimEnd(","c).Split(","c)
            For i As Integer = 0 To arrIds.Length - 1
                Dim dr As DataRow = dtProp.NewRow
                dr(If(blnFolder, "SFOLDERPATH", "SFILEPATH")) = drItem("PATH")
                dr("PROPERTYID") = arrIds(i)
                dr("PROPERTYVALUE") = If(i < arrVals.Length, arrVals(i), "")
                dr("PROFILEID") = strProfId
                dtProp.Rows.Add(dr)
            Next
        Next
    End Sub
End Class
