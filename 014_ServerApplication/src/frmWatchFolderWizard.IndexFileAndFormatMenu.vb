' Loads a sample index file, XML or CSV and read from a path or from an in-memory byte array, into
' a dataset, and records its column names as the index names that can be mapped. The same form
' part builds folder and file name format strings from popup menu tokens. focused_control holds
' whichever format text box last received focus: the two Enter handlers set it, Enter on the other
' listed controls clears it, and each popup item passes its token to Menuclick_FilefolderFormat,
' which appends it to that box. Changing the file format lookup re-reads the stored sample bytes
' in the chosen format and then clears and re-adds the index submenu items.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports DevExpress.XtraBars
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository
Imports System.Text.RegularExpressions
Imports GalbeRio
Partial Friend Class frmWatchFolderWizard
    Inherits DevExpress.XtraEditors.XtraForm
    ''' <summary>
    ''' Returns True when the sample was parsed and False when any exception escaped. If strext is
    ''' neither ".XML" nor ".CSV", the function still clears the previous state but reads nothing,
    ''' and the Boolean result stays at its default of False.
    ''' </summary>
    Private Function ReadSampleIndexFile(ByVal strSampleIndexFileName As String, ByVal strext As String, Optional ByVal SAMPLEFILE() As Byte = Nothing) As Boolean
        Try
            ' Earlier results are discarded first, so the combo box, ds_sampleindex and later
            ' dtindex only ever hold the columns of the file read last.
            cmbFieldNames.Properties.Items.Clear()
            If ds_sampleindex IsNot Nothing Then
                ds_sampleindex.Tables.Clear()
                ds_sampleindex.Dispose()
            End If
            ds_sampleindex = New DataSet

            If strext = ".XML" Then
                Dim dsXML As New DataSet
                ' The byte array is used only when no file name is given. Otherwise the path is
                ' read, so an empty name with no bytes fails inside ReadXml and ends in the outer
                ' Catch with False.
                If strSampleIndexFileName = "" And SAMPLEFILE IsNot Nothing Then
                    Dim ms As New IO.MemoryStream(SAMPLEFILE)
                    dsXML.ReadXml(ms)
                Else
                    dsXML.ReadXml(strSampleIndexFileName)

                End If

                ' Whatever table mergetables returns becomes the only table in ds_sampleindex.
                Dim dtMerged As DataTable = mergetables(dsXML)
                ds_sampleindex.Tables.Add(dtMerged)
                ' The fixed name DV_MAIN is what the loop below, and any code that looks the table
                ' up by name, depends on.
                ds_sampleindex.Tables(0).TableName = "DV_MAIN"
                dtindex.Clear()
                ' Adds one dtindex row and one combo entry per column, in column order, so both
                ' lists hold the same names in the same sequence.
                For i As Integer = 0 To ds_sampleindex.Tables("DV_MAIN").Columns.Count - 1
                    Dim drindex As DataRow = dtindex.NewRow
                    drindex("MAPPEDINDEXNAME") = ds_sampleindex.Tables("DV_MAIN").Columns(i).ToString
                    dtindex.Rows.Add(drindex)
                    cmbFieldNames.Properties.Items.Add(ds_sampleindex.Tables("DV_MAIN").Columns(i).ToString)

                Next
                ReadSampleIndexFile = True
            ElseIf strext = ".CSV" Then
                Dim MyReader As Microsoft.VisualBasic.FileIO.TextFieldParser
                If strSampleIndexFileName = "" And SAMPLEFILE IsNot Nothing Then
                    Dim ms As New IO.MemoryStream(SAMPLEFILE)
                    MyReader = New Microsoft.VisualBasic.FileIO.TextFieldParser(ms)

                Else
                    MyReader = New Microsoft.VisualBasic.FileIO.TextFieldParser(strSampleIndexFileName)

                End If
                ' This empty table becomes Tables(0), and its columns are created from the first
                ' record parsed below. Every column is typed as String.
                Dim dtRaw As New DataTable
                ds_sampleindex.Tables.Add(dtRaw)
                Dim drRow As DataRow
                Using MyReader
                    MyReader.TextFieldType = FileIO.FieldType.Delimited
                    MyReader.SetDelimiters(",")
                    Dim currentRow As String()
                    Dim rnum As Int32 = 0
                    Dim colnum As Int32 = 0
                    dtindex.Clear()
                    ' Loop through all fields in the file. 
                    ' If any lines are corrupt, report an error and continue parsing. 
                    Dim fieldName As String
                    While Not MyReader.EndOfData
                        Try
                            currentRow = MyReader.ReadFields()
                            ' Loop through the fields in the field array 
                            ' For each field, if this is the 1st row create columns in the data table 
                            ' else add row values into the newly created data table 
                            For Each fieldName In currentRow
                                If rnum = 0 Then

                                    ' Any dot in a header name becomes '#', so "Inv.No" is listed
                                    ' and stored as the column "Inv#No".
                                    If fieldName.Contains(".") Then
                                        fieldName = fieldName.Replace(".", "#")
                                    End If
                                    Dim drindex As DataRow = dtindex.NewRow
                                    drindex("MAPPEDINDEXNAME") = fieldName
                                    dtindex.Rows.Add(drindex)
                                    cmbFieldNames.Properties.Items.Add(fieldName)
                                    Dim myCol As DataColumn
                                    myCol = New DataColumn(fieldName, System.Type.GetType("System.String"))
                                    ds_sampleindex.Tables(0).Columns.Add(myCol)
                                Else
                                    ' A data record with more fields than there are header columns
                                    ' makes drRow(colnum) throw, which is not a
                                    ' MalformedLineException, so the whole read stops and returns
                                    ' False. A record with fewer fields leaves its remaining cells
                                    ' as DBNull.
                                    drRow(colnum) = fieldName
                                    colnum = colnum + 1
                                End If
                            Next
                            colnum = 0
                            rnum = rnum + 1
                            If Not MyReader.EndOfData Then
                                drRow = ds_sampleindex.Tables(0).NewRow
                                ds_sampleindex.Tables(0).Rows.Add(drRow)
                            End If
                        Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                            WriteLogServer("Line " & ex.Message & "is not valid and will be skipped.")
                        End Try
                    End While
                End Using
                ReadSampleIndexFile = True


            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
            ReadSampleIndexFile = False
        End Try

    End Function
    ''' <summary>
    ''' Runs only when the dataset holds more than one table. It builds an extra table named DV_MAIN
    ''' whose columns are the union of all column names, and the type seen first for a name wins.
    ''' For example, tables (Name, Date) and (Name, Pages) give DV_MAIN (Name, Date, Pages), and
    ''' rows from the first table get DBNull in Pages.
    ''' </summary>
    Private Sub GenerateMainIndexTable(ByRef ds_sampleindex As DataSet)
        Dim rowIndices As New ArrayList()
        Dim colIndices As ArrayList = New ArrayList
        Try
            If ds_sampleindex.Tables.Count > 1 Then
                Dim dtMaster As New DataTable
                dtMaster.TableName = "DV_MAIN"
                For Each tab As DataTable In ds_sampleindex.Tables
                    For Each col As DataColumn In tab.Columns
                        If Not dtMaster.Columns.Contains(col.ColumnName) Then
                            dtMaster.Columns.Add(New DataColumn(col.ColumnName, col.DataType))
                        End If
                    Next
                Next
                ' DV_MAIN has no primary key, so each Merge appends that table's rows.
                ' MissingSchemaAction.Ignore is safe here because every column was already added
                ' above. A failing table only shows a message box and does not stop the others.
                For Each tab As DataTable In ds_sampleindex.Tables
                    Try
                        dtMaster.Merge(tab, False, MissingSchemaAction.Ignore)
                    Catch ex As Exception
                        MsgBox(ex.ToString)
                    End Try
                Next
                ' The merged table is added last, after the source tables. If a table named
                ' DV_MAIN already exists, Add throws a duplicate-name exception, which the outer
                ' Catch logs.
                ds_sampleindex.Tables.Add(dtMaster)
            End If

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' An empty file name is passed so ReadSampleIndexFile takes the SAMPLEINDEXFILE byte path. For
    ''' any lookup value other than "XML" or "CSV", nothing is re-read, but the index menu items are
    ''' still cleared and rebuilt.
    ''' </summary>
    Private Sub lkpFileformat_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lkpFileformat.EditValueChanged
        Try
            If lkpFileformat.EditValue = "XML" Then
                ReadSampleIndexFile("", ".XML", SAMPLEINDEXFILE)
            ElseIf lkpFileformat.EditValue = "CSV" Then
                ReadSampleIndexFile("", ".CSV", SAMPLEINDEXFILE)
            End If
            ClearIndexMenuItems(BarSubIndex)
            addmenus_BarSubIndex()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Clears only the box recorded in focused_control. When it is Nothing, because another control
    ''' was entered last, the click does nothing.
    ''' </summary>
    Private Sub popbtnclear_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnclear.ItemClick
        Try
            If focused_control Is txtFolderName_Format Then
                txtFolderName_Format.Text = ""
            ElseIf focused_control Is txtFileName_Format Then
                txtFileName_Format.Text = ""
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub txtFolderName_Format_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFolderName_Format.Enter
        Try
            focused_control = txtFolderName_Format
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub txtFileName_Format_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFileName_Format.Enter
        Try
            focused_control = txtFileName_Format
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Entering any of these other controls forgets the last format box, so later menu tokens and
    ''' Clear no longer affect a text box the user has left.
    ''' </summary>
    Private Sub chkMaintainFoldstruc_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMaintainFoldstruc.Enter, chkConverttoPDF.Enter, _
    lkpuser_adv.Enter, chkfirstlvlfldr.Enter, gdIndexMapped.Enter
        focused_control = Nothing
    End Sub
    ''' <summary>
    ''' A length under 4 separates the folder separator "\" from the popup tokens, which all have at
    ''' least 6 characters because of their &lt;&lt; &gt;&gt; wrapping. The function sets no return
    ''' value, and its callers ignore the result.
    ''' </summary>
    Private Function Menuclick_FilefolderFormat(ByVal str As String)
        Try
            If focused_control Is txtFileName_Format Then
                ' In the file name box the separator is always dropped. Any other short string is
                ' appended as it is.
                If str.Length < 4 Then
                    If str <> "\" Then
                        txtFileName_Format.Text = txtFileName_Format.Text + str
                    End If
                Else
                    txtFileName_Format.Text += str

                End If
            ElseIf focused_control Is txtFolderName_Format Then
                If str.Length < 4 Then

                    ' In the folder box a separator is appended only after non-blank text that
                    ' does not already end in "\". This prevents a leading or doubled separator:
                    ' "<<YYYY>>" plus "\" gives "<<YYYY>>\", and a second "\" is ignored. Other
                    ' short strings are accepted only while the box is blank.
                    If txtFolderName_Format.Text.Trim <> "" And Not txtFolderName_Format.Text.Trim.EndsWith("\") And str = "\" Then
                        txtFolderName_Format.Text = txtFolderName_Format.Text + str
                    ElseIf txtFolderName_Format.Text.Trim = "" And str <> "\" Then
                        txtFolderName_Format.Text = txtFolderName_Format.Text + str
                    End If

                Else
                    ' A token equal to the WFCaptionImageFilename resource text is rejected for
                    ' the folder box with message WF13 and is not appended. The file name box
                    ' accepts it.
                    If str = My.Resources.WFCaptionImageFilename Then
                        XtraMessageBox.Show(Message("WF13"), strDVTitleServer, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Function
                    End If
                    txtFolderName_Format.Text = txtFolderName_Format.Text + str
                End If

            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Function
    ''' <summary>
    ''' Returns True when StrValue contains any character listed in Pattern, with Pattern treated as
    ''' a regex character set. It also returns True early when both strings contain "]", when both
    ''' contain "+", or when StrValue starts or ends with ".". For example, Pattern "&lt;&gt;|"
    ''' becomes "([&lt;&gt;|])", and "a|b" then returns True.
    ''' </summary>
    Function Checkstring(ByRef StrValue As String, ByVal Pattern As String) As Boolean
        Try
            If ((InStr(StrValue, "]") > 0 And InStr(Pattern, "]") > 0) Or (InStr(StrValue, "+") > 0 And InStr(Pattern, "+") > 0)) Then
                Checkstring = True
                Exit Function
            End If

            If StrValue.StartsWith(".") Or StrValue.EndsWith(".") Then
                Checkstring = True
                Exit Function
            End If
            ' "]" and "+" are stripped because the early check above already handled them.
            ' Backslashes are doubled so each one matches a literal "\" inside the set.
            Pattern = Pattern.Replace("]", "")
            Pattern = Pattern.Replace("\", "\\")
            Pattern = Pattern.Replace(")", "))")
            Pattern = Pattern.Replace("(", "((")
            Pattern = Pattern.Replace("{", "{{")
            Pattern = Pattern.Replace("}", "}}")
            Pattern = Pattern.Replace("^", "^^")
            Pattern = Pattern.Replace("+", "")
            Pattern = Pattern.Replace("""", """""")
            Pattern = "([" & Pattern & "])"
            Dim stringOk As Boolean = Regex.Match(StrValue, Pattern).Success
            If stringOk = True Then
                Checkstring = True
            Else
                Checkstring = False
            End If
            ' StrValue is ByRef, so the caller's string is changed as well: characters 0 to 31,
            ' 127 and Chr(160) become spaces. This runs after the match, so the result reflects
            ' the original text. It is skipped when one of the early exits returned True.
            If StrValue <> "" Then
                For i As Integer = 0 To 31
                    StrValue = StrValue.Replace(Chr(i), " ")
                Next
                StrValue = StrValue.Replace(Chr(127), " ")
                StrValue = StrValue.Replace(Chr(160), " ")
            End If
        Catch ex As Exception
            ' On an exception the result keeps its default of False, and nothing is logged here,
            ' unlike in the other methods.
            If GalbeRio.ModMain.show_error = True Then MsgBox(ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Each popup item handler passes one fixed token to Menuclick_FilefolderFormat. Only this one
    ''' passes the short separator string. All the others pass &lt;&lt; &gt;&gt; tokens, which take
    ''' the long-token path.
    ''' </summary>
    Private Sub popbtnFldrSep_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnFldrSep.ItemClick
        Try

            Menuclick_FilefolderFormat("\")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' The token text is inserted literally, so the folder or file name format stores
    ''' "&lt;&lt;DDMMYYYY&gt;&gt;" as typed here.
    ''' </summary>
    Private Sub popbtnDDMMYYYY_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnDDMMYYYY.ItemClick
        Try
            Menuclick_FilefolderFormat("<<DDMMYYYY>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnMMDDYYYY_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnMMDDYYYY.ItemClick
        Try
            Menuclick_FilefolderFormat("<<MMDDYYYY>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnYYYYMMDD_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnYYYYMMDD.ItemClick
        Try
            Menuclick_FilefolderFormat("<<YYYYMMDD>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnJJJ_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnJJJ.ItemClick
        Try
            Menuclick_FilefolderFormat("<<JJJ>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnYYJJJ_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnYYJJJ.ItemClick
        Try
            Menuclick_FilefolderFormat("<<YYJJJ>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnDD_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnDD.ItemClick
        Try
            Menuclick_FilefolderFormat("<<DD>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnDDD_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnDDD.ItemClick
        Try
            Menuclick_FilefolderFormat("<<DDD>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnMM_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnMM.ItemClick
        Try
            Menuclick_FilefolderFormat("<<MM>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub btnStaticProp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub popbtnMMM_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnMMM.ItemClick
        Try
            Try
                Menuclick_FilefolderFormat("<<MMM>>")
            Catch ex As Exception
                WriteLogServer(ex.ToString)
                If ModMain.show_error Then MsgBox(ex.ToString)
            End Try
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnYY_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnYY.ItemClick
        Try
            Menuclick_FilefolderFormat("<<YY>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnYYYY_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnYYYY.ItemClick
        Try
            Menuclick_FilefolderFormat("<<YYYY>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnHHmmss_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnHHmmss.ItemClick
        Try
            Menuclick_FilefolderFormat("<<HHmmss>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Tokens differ only by letter case, such as "&lt;&lt;HHmmss&gt;&gt;" and
    ''' "&lt;&lt;hhmmsstt&gt;&gt;", and are distinct strings. The case of each token must be kept
    ''' exactly as written.
    ''' </summary>
    Private Sub popbtnhhmmsstt_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnhhmmsstt.ItemClick
        Try
            Menuclick_FilefolderFormat("<<hhmmsstt>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnHH_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnHH.ItemClick
        Try
            Menuclick_FilefolderFormat("<<HH>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnhh1_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnhh1.ItemClick
        Try
            Menuclick_FilefolderFormat("<<hh>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' "&lt;&lt;mm&gt;&gt;" here and "&lt;&lt;MM&gt;&gt;" in popbtnMM_ItemClick are different
    ''' tokens that differ only in case.
    ''' </summary>
    Private Sub popbtnmm1_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnmm1.ItemClick
        Try
            Menuclick_FilefolderFormat("<<mm>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    Private Sub popbtnss_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtnss.ItemClick
        Try
            Menuclick_FilefolderFormat("<<ss>>")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Like every other token handler, this one has no effect when no format box is recorded in
    ''' focused_control.
    ''' </summary>
    Private Sub popbtntt_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles popbtntt.ItemClick
        Try
            Menuclick_FilefolderFormat("<<tt>>")

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If ModMain.show_error Then MsgBox(ex.ToString)
        End Try
    End Sub

End Class
