' Keeps the PROPERTIES and FILEDETAILS tables of dsFl_Prof in step when a document's profile is
' copied to another document, when a document is removed, or when a folder is renamed. Copying and
' removing find rows by DOCID, change them in memory and then call AcceptChanges, so the tables
' hold no pending changes afterward. Copying also carries the source's PROFILEID onto the
' destination's FILEDETAILS rows through the shared strProfId field. Renaming rewrites DIR values
' with the two replace helpers. Caught errors are logged with WriteLog and shown in a message box
' only when show_error is True.
Imports GalbeRio.ModMain
Imports DBOperation
Imports JalraVex
Imports System.IO
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraSplashScreen
Imports DevExpress.XtraEditors.Controls

Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Gives back Nothing both on success and after a logged exception, so callers can't tell the
    ''' two apart.
    ''' </summary>
    Public Function copyProfiledata(ByVal srcdocid As String, ByVal destDocid As String)
        Try


            ' The destination's own rows (unless it is the source) are selected, so the copy below
            ' takes their place; the rows of every other document stay.
            Dim props = From n In dsFl_Prof.Tables("PROPERTIES")
                                     Select n
                                     Where Not Object.Equals(n("DOCID"), srcdocid) AndAlso Object.Equals(n("DOCID"), destDocid)

            If props.Count > 0 Then
                ' The query is lazy, so props(i) re-runs it over the current table. Walking the
                ' indexes downward keeps each one valid after a row is removed; with 3 matches,
                ' indexes 2, 1 and 0 are removed in turn.
                For i As Integer = props.Count - 1 To 0 Step -1
                    dsFl_Prof.Tables("PROPERTIES").Rows.Remove(props(i))
                Next

            End If

            dsFl_Prof.Tables("PROPERTIES").AcceptChanges()

            Dim propscopy = From n In dsFl_Prof.Tables("PROPERTIES")
                            Select n
                          Where Object.Equals(n("DOCID"), srcdocid)

            If propscopy.Count > 0 Then
                ' ToList takes a snapshot of the source rows first, because adding rows to the
                ' table while the query still enumerates it would change the collection under it.
                For Each row In propscopy.ToList()
                    Dim rowinsert = dsFl_Prof.Tables("PROPERTIES").NewRow
                    rowinsert("DOCID") = destDocid
                    ' Each value is copied in its string form, so a DBNull source value arrives as
                    ' an empty string.
                    rowinsert("PROPERTYID") = row("PROPERTYID").ToString
                    rowinsert("PROPERTYNAME") = row("PROPERTYNAME").ToString
                    rowinsert("REQUIREDFIELD") = row("REQUIREDFIELD").ToString
                    rowinsert("DATATYPE") = row("DATATYPE").ToString
                    rowinsert("PROPERTYVALUE") = row("PROPERTYVALUE").ToString
                    dsFl_Prof.Tables("PROPERTIES").Rows.Add(rowinsert)
                Next

            End If
            dsFl_Prof.Tables("PROPERTIES").AcceptChanges()

            Dim strPropVl = From n In dsFl_Prof.Tables("FILEDETAILS")
                          Where n("DOCID") = srcdocid
                          Select n("PROFILEID")

            ' If several source FILEDETAILS rows match, the last one's PROFILEID wins. If none
            ' match, strProfId keeps whatever value it already held.
            For Each strProp As String In strPropVl
                strProfId = strProp

            Next


            Dim propsfl = From n In dsFl_Prof.Tables("FILEDETAILS")
                          Select n
                          Where Object.Equals(n("DOCID"), destDocid)

            If propsfl.Count > 0 Then
                For Each row In propsfl
                    row("PROFILEID") = strProfId
                    ' Each row's new PROFILEID is committed as soon as it is set.
                    dsFl_Prof.Tables("FILEDETAILS").AcceptChanges()
                Next

            End If
            Return Nothing

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try

    End Function

    ''' <summary>
    ''' Takes out every PROPERTIES row and then every FILEDETAILS row of docid, removing them
    ''' outright rather than marking them deleted. Returns True, or False after logging an
    ''' exception.
    ''' </summary>
    Public Function RemoveFileDetailsProfileData(ByVal docid As String) As Boolean
        Try
            Dim filepropertyRecord = From n In dsFl_Prof.Tables("PROPERTIES")
                          Select n
                          Where Object.Equals(n("DOCID"), docid)

            If filepropertyRecord.Count > 0 Then
                ' Walks downward for the same reason as in copyProfiledata, since the query is
                ' re-run for each index.
                For i As Integer = filepropertyRecord.Count - 1 To 0 Step -1
                    dsFl_Prof.Tables("PROPERTIES").Rows.Remove(filepropertyRecord(i))
                Next

            End If
            dsFl_Prof.Tables("PROPERTIES").AcceptChanges()

            Dim filededailRecord = From n In dsFl_Prof.Tables("FILEDETAILS")
                          Select n
                          Where Object.Equals(n("DOCID"), docid)

            If filededailRecord.Count > 0 Then
                For i As Integer = filededailRecord.Count - 1 To 0 Step -1
                    dsFl_Prof.Tables("FILEDETAILS").Rows.Remove(filededailRecord(i))
                Next

            End If
            dsFl_Prof.Tables("FILEDETAILS").AcceptChanges()
            Return True
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Return False
        End Try


    End Function


    ''' <summary>
    ''' Finds oldVal with the culture-sensitive String.IndexOf and splices newVal in its place. For
    ''' example, "C:\A\Old\Sub" with "C:\A\Old" and "C:\A\New" gives "C:\A\New\Sub". Returns str
    ''' unchanged when there is no match, and Nothing after a caught exception.
    ''' </summary>
    Public Function ReplaceFirstOccurrence(str As String, ByRef oldVal As [String], ByRef newVal As [String]) As String

        Try
            Dim index As Integer = str.IndexOf(oldVal)

            If index <> -1 Then

                Return str.Remove(index, oldVal.Length).Insert(index, newVal)
            End If

            Return str
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try


    End Function

    ''' <summary>
    ''' Like ReplaceFirstOccurrence but acts on the last match. For example, "C:\Old\Old" with "Old"
    ''' and "New" gives "C:\Old\New".
    ''' </summary>
    Public Function ReplaceLastOccurrence(str As String, ByRef oldVal As [String], ByRef newVal As [String]) As String
        Try
            Dim index As Integer = str.LastIndexOf(oldVal)

            If index <> -1 Then

                Return str.Remove(index, oldVal.Length).Insert(index, newVal)
            End If

            Return str
        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try


    End Function

    Public Function Rename_Folder(ByRef dtdocids As DataRow(), ByRef drowfl As DataRow, ByVal strnew As String)
        Try


            ' The old DIR is saved before drowfl's DIR is rewritten, because the loop below
            ' matches the other rows against the old path.
            Dim strOldFolderPath As String = drowfl("DIR").ToString
            Dim strOldFolderName As String = drowfl("NAME").ToString
            Dim strprofPath As String = drowfl("PATH").ToString
            ' For example, DIR "C:\A\Old" with NAME "Old" and strnew "New" becomes "C:\A\New".
            ' Using the last match leaves an earlier path segment of the same name unchanged.
            drowfl("DIR") = ReplaceLastOccurrence(drowfl("DIR").ToString, strOldFolderName, strnew)
            Dim row_count = dtdocids.Count() - 1
            For k = 0 To row_count
                ' Rows whose DIR is the old path or lies under it are moved, except the one whose
                ' PATH equals the renamed folder's own PATH.
                If (dtdocids(k)("DIR").ToString = strOldFolderPath OrElse dtdocids(k)("DIR").ToString.StartsWith(strOldFolderPath & "\")) And dtdocids(k)("PATH") <> strprofPath Then
                    ' A matched DIR starts with the old path, so its first occurrence is that
                    ' prefix: "C:\A\Old\Sub" becomes "C:\A\New\Sub". The trailing "\" in the test
                    ' keeps a sibling such as "C:\A\Older" from matching.
                    dtdocids(k)("DIR") = ReplaceFirstOccurrence(dtdocids(k)("DIR"), strOldFolderPath, drowfl("DIR"))
                End If
            Next

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If

        End Try

    End Function


End Class
