' Builds the in-memory profile data for a batch of documents being imported. For each document row
' it copies every profile property from dtProp into the PROPERTIES table of dsFl_Prof. It then
' adds one FILEDETAILS row holding the folder, description, name, notes, flag and workflow values.
' Where SetMapped_BaseLocation, SetMappedFileDesc, SetMappedFileName or SetMappedDocNotes return
' non-empty text, those values override the passed arguments, and text values pass through
' RemoveUnreadablechrs. After the loop both tables are committed and the control's single-value
' fields are set from the arguments, so those fields match this batch only after a True return.
Imports DBOperation
Imports System.IO
Imports DevExpress.Utils
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DevExpress.XtraReports.UI
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraPrinting.Native
Imports DevExpress.XtraGrid.Rows
Imports System.Drawing.Design
Imports System.Runtime.InteropServices
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Layout
Imports DevExpress.XtraEditors.Mask.Design
Imports JalraVex
Imports System.Linq
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Globalization
Imports GalbeRio


Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Fills dsFl_Prof for every row in dtdocids and returns True, or False after logging if any
    ''' step throws. strAddEditClear decides how existing rows are treated: "ADD" empties both
    ''' tables first, "SUBFOLDER" removes only the rows of each document being processed, and any
    ''' other value appends. blnDirIDChanged is set True by reference when a folder is renamed by
    ''' mapping, and it is never reset to False here.
    ''' </summary>
    Public Function setFiledetailsprofiledata_forimportonly(ByRef dtdocids() As DataRow, Optional ByVal strflnm As String = "", Optional ByVal strfldrpath As String = "", Optional ByVal strsecid As String = "", Optional ByVal strdes As String = "", Optional ByVal strFlNmPath As String = "", Optional ByVal iFLOCR As OCRProf = OCRProf.NotdoOCRImport, Optional ByVal docNotes As String = "", Optional ByVal FlagID As Int16 = -1, Optional ByVal WFID As String = "", Optional ByVal strAddEditClear As String = "ADD", Optional ByVal focuseddocid As String = "", Optional ByVal blnapplytoall As Boolean = False, Optional ByRef blnDirIDChanged As Boolean = False) As Boolean
        Try
            ' ADD starts from empty tables, so rows from a previous call never mix with this
            ' batch.
            If strAddEditClear = "ADD" Then
                dsFl_Prof.Tables("PROPERTIES").Rows.Clear()
                dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
                dsFl_Prof.Tables("FILEDETAILS").Rows.Clear()
                dsFl_Prof.Tables("FILEDETAILS").AcceptChanges()
            End If
            Dim strBLocPath As String = ""
            Dim strMpdFldrPath As String = strfldrpath
            Dim strpart As String = ""
            Dim hasrights As Boolean
            ' The loop walks dtdocids from last to first, so dtdocids(0) is processed last.
            ' strMpdFldrPath therefore holds the first document's folder when it is copied to
            ' strfolderpath.
            For s As Integer = dtdocids.Count - 1 To 0 Step -1
                Dim drDoc As DataRow = dtdocids(s)
                Dim strdocid As String
                strdocid = drDoc.Item("PATH")
                ' In SUBFOLDER mode, earlier PROPERTIES and FILEDETAILS rows for this DOCID are
                ' removed before new ones are built, so a re-read document does not get duplicate
                ' rows.
                If strAddEditClear = "SUBFOLDER" Then
                    Dim rmvItems = From n In dsFl_Prof.Tables("PROPERTIES") Where n.Item("DOCID").ToString = strdocid Select n
                    If rmvItems.Count > 0 Then
                        For r As Integer = rmvItems.Count - 1 To 0 Step -1
                            dsFl_Prof.Tables("PROPERTIES").Rows.Remove(rmvItems(r))
                        Next
                    End If
                    Dim rmvfdItems = From n In dsFl_Prof.Tables("FILEDETAILS") Where n.Item("DOCID").ToString = strdocid Select n
                    If rmvfdItems.Count > 0 Then
                        For r As Integer = rmvfdItems.Count - 1 To 0 Step -1
                            dsFl_Prof.Tables("FILEDETAILS").Rows.Remove(rmvfdItems(r))
                        Next
                    End If
                End If
                ' blnNewID marks documents whose name mapping may rename them. It is True only
                ' when the source table has a FILEFOLDER column and this row's value is neither
                ' "FF" nor "DF".
                Dim blnNewID As Boolean = False
                If dtdocids(0).Table.Columns.Contains("FILEFOLDER") Then
                    If drDoc.Item("FILEFOLDER") = "FF" Or drDoc.Item("FILEFOLDER") = "DF" Then
                        blnNewID = False
                    Else
                        blnNewID = True
                    End If
                Else
                    blnNewID = False
                End If
                ' Master property IDs are fetched only when the first profile property is live;
                ' otherwise the list stays empty and every row gets ISMASTER False. The lookup
                ' repeats for each document.
                Dim arlMasterPropIDs As New ArrayList
                If dtProp.Rows.Count > 0 AndAlso dtProp.Rows(0).Item("ISLIVE") = True Then
                    arlMasterPropIDs = GetLiveMasterPropIDs() ' get all the master props ids
                End If
                ' One PROPERTIES row is added per profile property for each document, so 3
                ' documents and 5 properties yield 15 rows.
                For c As Integer = 0 To dtProp.Rows.Count - 1
                    Dim strDynInd As String = ""
                    Dim dr As DataRow
                    dr = dsFl_Prof.Tables("PROPERTIES").NewRow
                    dr("DOCID") = strdocid
                    dr("PROPERTYID") = dtProp.Rows(c).Item("PROPERTYID").ToString
                    dr("PROPERTYNAME") = dtProp.Rows(c).Item("PROPERTYNAME").ToString
                    dr("REQUIREDFIELD") = dtProp.Rows(c).Item("REQUIREDFIELD").ToString
                    dr("DATATYPE") = dtProp.Rows(c).Item("DATATYPE").ToString
                    dr("ISLIVE") = dtProp.Rows(c).Item("ISLIVE")
                    If arlMasterPropIDs.Contains(dtProp.Rows(c).Item("PROPERTYID").ToString) Then
                        dr("ISMASTER") = True
                    Else
                        dr("ISMASTER") = False
                    End If
                    ' Values are copied as given unless the property is dynamic (PROPERTYFLAG "3")
                    ' and dynamic properties are shown. Apply-to-all with rows in dtExt_prop also
                    ' forces the plain copy.
                    If (dtProp.Rows(c).Item("PROPERTYFLAG").ToString <> "3" Or (blnShowDynProp = False)) Or (blnapplytoall = True And dtExt_prop.Rows.Count > 0) Then
                        If dr("DATATYPE").ToString.ToUpper(Cl_En) = "DATE" Then
                            ' An empty date leaves PROPERTYVALUE at the new row's default instead
                            ' of converting it.
                            If dtProp.Rows(c).Item("PROPERTYVALUE").ToString <> "" Then
                                Dim strdate As String = ModMain.String_to_Date(dtProp.Rows(c).Item("PROPERTYVALUE").ToString)
                                ' For a UNIQUEVAL property only the focused document keeps the
                                ' value. With three documents and focuseddocid equal to the second
                                ' path, the second gets the value and the other two get an empty
                                ' string.
                                If dtProp.Rows(c).Item("UNIQUEVAL").ToString = "True" And focuseddocid = strdocid Then
                                    dr("PROPERTYVALUE") = strdate
                                ElseIf dtProp.Rows(c).Item("UNIQUEVAL").ToString = "True" And focuseddocid <> strdocid Then
                                    dr("PROPERTYVALUE") = ""
                                Else
                                    dr("PROPERTYVALUE") = strdate
                                End If
                            End If
                        Else
                            ' Cleaned text longer than 255 characters is cut to its first 255, so
                            ' a 300-character value keeps characters 1 to 255.
                            If RemoveUnreadablechrs(dtProp.Rows(c).Item("PROPERTYVALUE").ToString).Length > 255 Then
                                Dim strval As String = RemoveUnreadablechrs(dtProp.Rows(c).Item("PROPERTYVALUE").ToString).Substring(0, 255)
                                If dtProp.Rows(c).Item("UNIQUEVAL").ToString = "True" And focuseddocid = strdocid Then
                                    dr("PROPERTYVALUE") = strval
                                ElseIf dtProp.Rows(c).Item("UNIQUEVAL").ToString = "True" And focuseddocid <> strdocid Then
                                    dr("PROPERTYVALUE") = ""
                                Else
                                    dr("PROPERTYVALUE") = strval
                                End If
                            Else
                                Dim strval As String = RemoveUnreadablechrs(dtProp.Rows(c).Item("PROPERTYVALUE").ToString)

                                If dtProp.Rows(c).Item("UNIQUEVAL").ToString = "True" And focuseddocid = strdocid Then
                                    dr("PROPERTYVALUE") = strval
                                ElseIf dtProp.Rows(c).Item("UNIQUEVAL").ToString = "True" And focuseddocid <> strdocid Then
                                    dr("PROPERTYVALUE") = ""
                                Else
                                    dr("PROPERTYVALUE") = strval
                                End If

                            End If
                        End If

                    ElseIf blnShowDynProp = True And dtProp.Rows(c).Item("PROPERTYFLAG").ToString = "3" Then
                        ' For a dynamic USERGROUP property, the stored value "0" is replaced with
                        ' the current strUserID; any other value is copied as is.
                        If dr("DATATYPE").ToString.ToUpper = "USERGROUP" Then
                            If dtProp.Rows(c).Item("PROPERTYVALUE").ToString = "0" Then
                                dr("PROPERTYVALUE") = strUserID
                            Else
                                dr("PROPERTYVALUE") = dtProp.Rows(c).Item("PROPERTYVALUE").ToString
                            End If

                        Else

                            ' Other dynamic properties are computed from their DYNAMIC_TAGS and
                            ' data type.
                            dr("PROPERTYVALUE") = EVALUATE_DYNAMIC_INDEX(dtProp.Rows(c).Item("DYNAMIC_TAGS").ToString, dtProp.Rows(c).Item("DATATYPE").ToString)
                        End If


                        ' For a numeric dynamic value, UpdateNumericIndex returns tag text that is
                        ' applied further down when it is non-empty.
                        If dtProp.Rows(c).Item("DATATYPE") = "Numeric" Then
                            strDynInd = UpdateNumericIndex(dtProp.Rows(c).Item("PROPERTYID").ToString, dr("PROPERTYVALUE").ToString, dtProp.Rows(c).Item("DYNAMIC_TAGS").ToString)
                        End If
                    End If

                    ' Mask, lock, inheritance, key and profile columns are copied unchanged,
                    ' whichever branch set the value.
                    dr("UNIQUEVAL") = dtProp.Rows(c).Item("UNIQUEVAL")
                    dr("MASKNAME") = dtProp.Rows(c).Item("MASKNAME")
                    dr("EDITMASK") = dtProp.Rows(c).Item("EDITMASK")
                    dr("MASKTYPE") = dtProp.Rows(c).Item("MASKTYPE")
                    dr("MASKID") = dtProp.Rows(c).Item("MASKID")
                    dr("SAMPLE") = dtProp.Rows(c).Item("SAMPLE")
                    dr("PROPERTYFLAG") = dtProp.Rows(c).Item("PROPERTYFLAG")
                    dr("LOCKED") = dtProp.Rows(c).Item("LOCKED")
                    dr("INHERITED") = dtProp.Rows(c).Item("INHERITED")
                    dr("KEY") = dtProp.Rows(c).Item("KEY")
                    dr("PROFILEID") = dtProp.Rows(c).Item("PROFILEID")
                    ' When a numeric dynamic index returns tags, they and the computed value are
                    ' written back to dtProp and committed. The tags are also pushed to every
                    ' PROPERTIES row already holding this PROPERTYID, so documents processed
                    ' earlier share the latest tags; the current row receives them directly
                    ' because it is added afterwards.
                    If strDynInd <> "" And blnShowDynProp = True And dtProp.Rows(c).Item("PROPERTYFLAG").ToString = "3" And dtProp.Rows(c).Item("DATATYPE") = "Numeric" Then
                        dtProp.Rows(c).Item("PROPERTYVALUE") = dr("PROPERTYVALUE")
                        dr("DYNAMIC_TAGS") = strDynInd
                        dtProp.Rows(c).Item("DYNAMIC_TAGS") = strDynInd
                        dtProp.AcceptChanges()
                        Dim selids() As DataRow = dsFl_Prof.Tables("PROPERTIES").Select("PROPERTYID='" & dtProp.Rows(c).Item("PROPERTYID").ToString & "'")
                        For dm As Integer = 0 To selids.Length - 1
                            selids(dm).Item("DYNAMIC_TAGS") = strDynInd
                        Next
                    Else
                        dr("DYNAMIC_TAGS") = dtProp.Rows(c).Item("DYNAMIC_TAGS")

                    End If
                    dsFl_Prof.Tables("PROPERTIES").Rows.Add(dr)
                Next
                ' Exactly one FILEDETAILS row is added per document.
                Dim drFDRow As DataRow
                drFDRow = dsFl_Prof.Tables("FILEDETAILS").NewRow
                drFDRow("PROFILEID") = lkpProfile.EditValue
                drFDRow("FOLDERPATH") = strfldrpath
                ' A non-empty mapped location is read as two comma-separated parts: the folder
                ' path, then the folder name path.
                Dim strProcessLoc As String = SetMapped_BaseLocation(strdocid)
                Dim strfolderpath_mpd As String
                If strProcessLoc <> "" Then
                    strfolderpath_mpd = strProcessLoc.Split(",")(0)
                    strBLocPath = strProcessLoc.Split(",")(1)
                    ' A "♠" in the mapped folder marks a location without rights. The text from
                    ' the last "♠" onward is cut off and HASRIGHTS becomes False.
                    If strfolderpath_mpd.Contains("♠") Then
                        strfolderpath_mpd = strfolderpath_mpd.Remove(strfolderpath_mpd.LastIndexOf("♠"))
                        hasrights = False
                    Else
                        hasrights = True
                    End If
                Else
                    strfolderpath_mpd = ""
                End If
                Dim strDynLocpath As String = SetMapped_DynamicLocation(strdocid, "", Nothing)
                ' With a mapped folder the row uses the mapped and dynamic paths. Without one, the
                ' passed folder path stays and HASRIGHTS is True.
                If strfolderpath_mpd <> "" Then
                    'added for mapped process location
                    strMpdFldrPath = strfolderpath_mpd
                    drFDRow("FOLDERPATH") = strfolderpath_mpd
                    drFDRow("FOLDERNAMEPATH") = strBLocPath
                    drFDRow("DYNPATH") = strDynLocpath
                    drFDRow("BLNDYNPATH") = True
                    drFDRow("HASRIGHTS") = hasrights
                Else
                    strMpdFldrPath = strfldrpath

                    drFDRow("FOLDERNAMEPATH") = ""
                    drFDRow("DYNPATH") = ""
                    drFDRow("BLNDYNPATH") = False
                    drFDRow("HASRIGHTS") = True
                End If
                drFDRow("SECTION") = drDoc.Item("SECTION").ToString
                ' Mapped descriptions apply only when not applying to all; an empty mapped result
                ' falls back to the cleaned strdes.
                If blnapplytoall = False Then
                    Dim strMappedDesc As String = SetMappedFileDesc(strdocid, "", Nothing)
                    If strMappedDesc = "" Then
                        drFDRow("DESC") = RemoveUnreadablechrs(strdes)
                    Else
                        drFDRow("DESC") = strMappedDesc
                    End If
                Else
                    drFDRow("DESC") = RemoveUnreadablechrs(strdes)
                End If
                Dim strextn As String = System.IO.Path.GetExtension(strdocid)

                ' GetAttributes needs the DOCID path to exist on disk. If it throws, the catch
                ' returns False for the whole call, with the rows added so far left in the tables.
                Dim FAFile As FileAttribute = File.GetAttributes(strdocid)

                ' Directories get an empty extension before name mapping, so a folder named like
                ' "a.b" is not treated as having an extension.
                If FAFile.HasFlag(FileAttribute.Directory) = True Then
                    strextn = ""
                End If
                Dim strMappedFileName As String = SetMappedFileName(strdocid, strextn, drDoc.Item("NAME").ToString, Nothing)
                If strMappedFileName = "" Then
                    drFDRow("NAME") = RemoveUnreadablechrs(System.IO.Path.GetFileName(strdocid))
                Else
                    ' A differing mapped name on a renamable document renames it through
                    ' Rename_Folder and sets blnDirIDChanged. Writing NAME back into drDoc makes
                    ' the new name visible through the caller's row array.
                    If blnNewID = True AndAlso drDoc.Item("NAME").ToString <> strMappedFileName Then
                        blnDirIDChanged = True
                        Rename_Folder(dtdocids, drDoc, strMappedFileName)
                    End If
                    drFDRow("NAME") = strMappedFileName
                    drDoc.Item("NAME") = strMappedFileName
                End If

                drFDRow("DOCID") = strdocid
                drFDRow("FILENAMEPATH") = strFlNmPath
                ' The test is on the path text ending in "PDF" in any letter case, with no dot
                ' required.
                If drDoc.Item("PATH").ToString.ToUpper(Cl_En).EndsWith("PDF") Then
                    drFDRow("OCR") = Convert.ToInt32(3)
                Else
                    drFDRow("OCR") = Convert.ToInt32(9)
                End If
                ' Document notes follow the same rule as the description, except that the mapped
                ' notes are also cleaned.
                If blnapplytoall = False Then
                    Dim strMappedDocNotes As String = SetMappedDocNotes(strdocid, "", Nothing)
                    If strMappedDocNotes = "" Then
                        drFDRow("DOCNOTES") = RemoveUnreadablechrs(docNotes)
                    Else
                        drFDRow("DOCNOTES") = RemoveUnreadablechrs(strMappedDocNotes)
                    End If
                Else
                    drFDRow("DOCNOTES") = RemoveUnreadablechrs(docNotes)
                End If

                drFDRow("FLAGID") = FlagID
                drFDRow("WFID") = WFID
                dsFl_Prof.Tables("FILEDETAILS").Rows.Add(drFDRow)
            Next
            ' Committing marks every row added in the loop as unchanged.
            dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
            dsFl_Prof.Tables("FILEDETAILS").AcceptChanges()
            ' These control-level fields hold the batch-wide values. The notes are stored as
            ' passed without cleaning, unlike the filename and description.
            strProfId = lkpProfile.EditValue
            strFilename = RemoveUnreadablechrs(strflnm)
            StrDesc = RemoveUnreadablechrs(strdes)

            strsectionid = strsecid
            strfolderpath = strMpdFldrPath
            strfilenamepath = strFlNmPath
            StrWFID = WFID
            StrNotes = docNotes
            intFlagID = FlagID
            Return True
        Catch ex As Exception
            ' The error is always logged, and it is shown in a message box only when show_error is
            ' True.
            WriteLog(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Replaces each of Chr(0) to Chr(31), Chr(127) and Chr(160) with a space, then trims both
    ''' ends, so "A" &amp; vbTab &amp; "B" &amp; vbCrLf becomes "A B". Empty or Nothing input
    ''' returns an empty string, because VB compares Nothing equal to "".
    ''' </summary>
    Private Function RemoveUnreadablechrs(ByVal str As String) As String
        Try
            If str <> "" Then
                For i As Integer = 0 To 31
                    str = str.Replace(Chr(i), " ")
                Next

                str = str.Replace(Chr(127), " ")
                str = str.Replace(Chr(160), " ")
                Return str.Trim
            Else
                Return ""
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error = True Then
                MessageBox.Show(ex.ToString)
            End If
            ' On failure the input is returned unchanged.
            Return str
        End Try

    End Function
End Class
