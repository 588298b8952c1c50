' Upgrades the stored markup of web e-forms and their rules to a target version, and provides the
' SQL helpers that work through the module-level connection. EformUpdater reads every
' WEBEFORM_MASTER row and HTML-decodes FORMDATA. It runs the text through the dropdown, radio and
' checkbox passes in that order, re-encodes it and writes it back, then rewrites RULEDATA through
' UpgradeRules the same way. Every database helper uses the shared conn field, so it must be
' assigned before any of them runs. The non-query and scalar helpers need it open. Most helpers
' log failures through WriteLogServer, show a message box when show_error is True, and rethrow.
Imports JalraVex
Imports GalbeRio
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports JalraVex.bl

Partial Module mainMod
    ''' <summary>
    ''' Icon that LoadApplicationIcon assigns to a form.
    ''' </summary>
    Public newImage As System.Drawing.Icon
    ''' <summary>
    ''' Shared connection used by cmdDataTable, cmdExecuteNonQuery, cmdExecuteScalar, cmdDataset and
    ''' storeProcedureDataTable.
    ''' </summary>
    Public conn As SqlConnection
    ''' <summary>
    ''' When True, ReloadFulltextSearch also restarts the full-text launcher service after its
    ''' stored-procedure calls.
    ''' </summary>
    Public blnInstallDBbyUs As Boolean
    ''' <summary>
    ''' Filled by FillBuildVersionHistory, which only appends, so the list must be created before
    ''' that call.
    ''' </summary>
    Public arrBuiltVersion As System.Collections.ArrayList
    ''' <summary>
    ''' When True, the helpers below show each caught exception in a message box before rethrowing
    ''' or continuing.
    ''' </summary>
    Public show_error As Boolean

    ''' <summary>
    ''' Only "11.0" does any work. The other listed versions, and any version not listed, match an
    ''' empty case and still return True. Rows are updated one by one with no transaction in this
    ''' code. An exception on any row stops the loop, leaves earlier rows already written, and makes
    ''' the function return False.
    ''' </summary>
    Public Function EformUpdater(ByVal ver As String) As Boolean
        WriteLogServer("EformUpdater started successfully")
        Try
            Select Case ver
                Case "11.0"
                    Dim eid As String = ""
                    ' Loads every form at once, so one upgrade pass covers all stored e-forms.
                    Dim dt As DataTable = cmdDataTable("SELECT EFORMID,FORMDATA,RULEDATA FROM WEBEFORM_MASTER")
                    If dt.Rows.Count > 0 Then
                        For i As Integer = 0 To dt.Rows.Count - 1 Step 1
                            eid = dt.Rows(i).Item("EFORMID").ToString()
                            ' Decoding first lets the passes match literal quotes and angle
                            ' brackets, such as <option value=", in the stored text.
                            Dim frmData As String = System.Net.WebUtility.HtmlDecode(dt.Rows(i).Item("FORMDATA").ToString())
                            ' The three passes are chained, each taking the previous result. Each
                            ' splits on its own hard-coded marker text.
                            frmData = UpgradeeForm(eid, "idDropDownOpt_", frmData)
                            frmData = UpgradeeForm2(eid, "idDropDownOpt_", frmData)
                            frmData = UpgradeeForm3(eid, "idCheckboxOpt_", frmData)
                            ' Re-encoded so the column keeps the same encoded form it was read in.
                            ' The size list makes @FORMDATA nvarchar(max) through -1 and @EFORMID
                            ' nvarchar(4000).
                            cmdExecuteNonQuery("UPDATE WEBEFORM_MASTER SET FORMDATA= @FORMDATA WHERE EFORMID=@EFORMID", New ArrayList From {"FORMDATA", "EFORMID"}, New ArrayList From {System.Net.WebUtility.HtmlEncode(frmData), eid}, New ArrayList From {SqlDbType.NVarChar, SqlDbType.NVarChar}, New ArrayList From {-1, 4000})
                            Dim ruledata As String = ""
                            ' A DBNull column becomes an empty string through ToString.
                            ' UpgradeRules returns that empty string unchanged, so an empty rule
                            ' is written back.
                            If dt.Rows(i).Item("RULEDATA") IsNot Nothing Then

                                ruledata = UpgradeRules(dt.Rows(i).Item("EFORMID").ToString(), dt.Rows(i).Item("RULEDATA").ToString())
                                cmdExecuteNonQuery("UPDATE WEBEFORM_MASTER SET RULEDATA= @RULEDATA WHERE EFORMID=@EFORMID ", New ArrayList From {"RULEDATA", "EFORMID"}, New ArrayList From {System.Net.WebUtility.HtmlEncode(ruledata), eid}, New ArrayList From {SqlDbType.NVarChar, SqlDbType.NVarChar}, New ArrayList From {-1, 4000})

                            End If

                        Next
                    End If
                Case "11.5"
                Case "12.0"
                Case "12.5"
                Case "12.7"
                Case "13.0"
                Case "13.5"
                Case "14.0"
                Case "15.0"
                Case "16.0"
                Case "17.0"
            End Select
            WriteLogServer("EformUpdater Updated successfully")
            EformUpdater = True
        Catch ex As Exception
            ' The version is logged with the exception so a failed upgrade can be tied to the
            ' version that was requested.
            WriteLogServer("Error in EformUpdater: ver: " & ver & vbCrLf & ex.ToString())
            EformUpdater = False
        End Try
    End Function

    ''' <summary>
    ''' Sets each dropdown option's value to its display text. For example, &lt;option
    ''' value="7"&gt;Red&lt;/option&gt; splits into the piece 7"&gt;Red&lt;/option&gt;. The text
    ''' between the first '&gt;' and the first '&lt;' gives Red. Cutting the piece back to its first
    ''' quote leaves "&gt;Red&lt;/option&gt;, and restoring the prefix gives &lt;option
    ''' value="Red"&gt;Red&lt;/option&gt;. Markup without any &lt;option value=" falls back to the
    ''' idDropDownOpt_ branch below.
    ''' </summary>
    Private Function UpgradeeForm(ByVal eid As String, ByVal controlToFind As String, ByVal htmlData As String) As String
        Dim newfrmData As New StringBuilder("")
        Try
            Dim TempData As String = ""
            Dim arrFields1() As String
            arrFields1 = htmlData.Split(New String() {"<option value="""}, StringSplitOptions.None)
            If arrFields1.Length > 1 Then
                TempData = arrFields1(0).ToString() 'Default Data 
                For i As Integer = 1 To arrFields1.Length - 1 Step 1
                    Dim VarName As String = ""
                    ' Takes the text between the piece's first '>' and its first '<'. If '<' comes
                    ' before '>', the length is negative and Substring throws, which fails the
                    ' whole EformUpdater run.
                    VarName = arrFields1(i).Substring(arrFields1(i).IndexOf(">"c) + 1, arrFields1(i).IndexOf("<"c) - arrFields1(i).IndexOf(">"c) - 1)
                    ' A label that itself begins with '>', such as text produced by ">>", loses
                    ' that one leading character.
                    If VarName.StartsWith(">") Then
                        VarName = VarName.Remove(0, 1)
                    End If
                    ' Drops the old value and keeps everything from its closing quote onward, so
                    ' the attribute's closing quote is reused.
                    arrFields1(i) = arrFields1(i).Remove(0, arrFields1(i).IndexOf(""""))
                    arrFields1(i) = arrFields1(i).Insert(0, "<option value=""" & VarName)
                    TempData = TempData.Insert(TempData.Length, arrFields1(i))
                Next
                UpgradeeForm = TempData.ToString()
            Else
                ' Fallback branch: each piece after an idDropDownOpt_ marker is rewritten up to
                ' its first </option>. The marker removed by Split is put back in front of each
                ' piece.
                Dim arrFields() As String = htmlData.ToString().Split(New String() {"idDropDownOpt_"}, StringSplitOptions.None)
                TempData = arrFields(0).ToString() 'Default Data 
                If arrFields.Length > 1 Then

                    Dim fname As String = ""
                    Dim varname As String = ""
                    Dim txtTemp() As String
                    Dim lastValue As String = ""
                    Dim SelectOptions As String = TempData.ToString().Split(New String() {"<option"}, StringSplitOptions.None).Last().ToString()
                    For i As Integer = 1 To arrFields.Length - 1 Step 1
                        ' For example, 1" value="a">Apple</option> gives fname 1" value="a">Apple.
                        ' It also gives lastValue, which is </option> plus the text after the
                        ' piece's last </option>.
                        fname = arrFields(i).ToString().Split(New String() {"</option>"}, StringSplitOptions.None).First().ToString()
                        lastValue = "</option>" & arrFields(i).ToString().Split(New String() {"</option>"}, StringSplitOptions.None).Last().ToString()

                        varname = fname.ToString().Split(CChar(">")).Last().ToString()
                        txtTemp = fname.ToString().Split(New String() {"value="""}, StringSplitOptions.None)
                        If txtTemp.Length > 1 Then
                            ' The old quoted value is taken up to the next '>'. It is "a" in the
                            ' example and becomes "Apple", giving 1" value="Apple">Apple. Replace
                            ' changes every matching occurrence inside fname.
                            fname = "idDropDownOpt_" & fname.Replace("""" & txtTemp(1).ToString().Split(CChar(">")).First().ToString(), """" & varname & """").ToString()
                        Else
                            ' A piece without value=" keeps its text and gets only the marker
                            ' back.
                            fname = "idDropDownOpt_" & fname
                        End If
                        TempData = TempData & fname & lastValue
                    Next
                End If

                UpgradeeForm = TempData.ToString()
            End If
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Radio pass: splits on id="idRadioOpt_ and replaces each option's value with its label text,
    ''' meaning the text after the last '&gt;' before the first &lt;/label&gt;. For example, 2"
    ''' value="x"/&gt;Yes&lt;/label&gt; becomes 2" value="Yes"/&gt;Yes&lt;/label&gt;. A piece
    ''' without value=" before its first &lt;/label&gt; makes txtTemp(1) throw.
    ''' </summary>
    Private Function UpgradeeForm2(ByVal eid As String, ByVal controlToFind As String, ByVal htmlData As String) As String
        Dim newfrmData As New StringBuilder("")
        Try
            Dim TempData As String = ""
            Dim arrFields() As String = htmlData.ToString().Split(New String() {"id=""idRadioOpt_"}, StringSplitOptions.None)
            TempData = arrFields(0).ToString() 'Default Data 
            Dim fname As String = ""
            Dim varname As String = ""
            Dim txtTemp() As String
            Dim lastValue As String = ""
            For i As Integer = 1 To arrFields.Length - 1 Step 1
                fname = arrFields(i).ToString().Split(New String() {"</label>"}, StringSplitOptions.None).First().ToString()
                ' The last piece is rebuilt here and the function returns early. Its remaining
                ' segments are rejoined with </label>, except after the final one, so the text
                ' after the last label is kept as it was.
                If i = arrFields.Length - 1 Then 'check if last income
                    Dim x() As String = arrFields(i).ToString().Split(New String() {"</label>"}, StringSplitOptions.None)
                    lastValue = ""
                    For j As Integer = 0 To x.Length - 1 Step 1
                        If j = 0 Then
                            varname = fname.ToString().Split(CChar(">")).Last().ToString()
                            txtTemp = fname.ToString().Split(New String() {"value="""}, StringSplitOptions.None)
                            ' The old value is taken up to its next double quote, so only the
                            ' attribute content is swapped and the quotes stay.
                            fname = "id=""idRadioOpt_" & fname.Replace("""" & txtTemp(1).ToString().Split(CChar("""")).First().ToString(), """" & varname).ToString()
                            TempData = TempData & fname & "</label>"
                        Else
                            TempData = TempData & x(j).ToString() & If(j = x.Length - 1, "", "</label>")
                        End If
                    Next
                    UpgradeeForm2 = TempData.ToString()
                    Exit Function
                End If
                Dim lLabels As String = ""
                ' Rebuilds the text after the piece's first </label> by rejoining the remaining
                ' segments with </label> between them. This keeps everything up to the next radio
                ' marker.
                For k As Int16 = 1 To arrFields(i).ToString().Split(New String() {"</label>"}, StringSplitOptions.None).Length - 1 Step 1
                    lLabels = lLabels & If(k = 1, "", "</label>") & arrFields(i).ToString().Split(New String() {"</label>"}, StringSplitOptions.None)(k)
                Next
                lastValue = "</label>" & lLabels
                varname = fname.ToString().Split(CChar(">")).Last().ToString()
                txtTemp = fname.ToString().Split(New String() {"value="""}, StringSplitOptions.None)
                fname = "id=""idRadioOpt_" & fname.Replace("""" & txtTemp(1).ToString().Split(CChar("""")).First().ToString(), """" & varname).ToString()
                TempData = TempData & fname & lastValue

            Next
            ' Reached only when no radio marker occurs, because the last piece always returns
            ' early. The input then comes back unchanged.
            UpgradeeForm2 = TempData.ToString()
        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Checkbox pass, working the same way as the radio pass but on id="idCheckboxOpt_". Each
    ''' checkbox value becomes its label text, and the text between markers is kept.
    ''' </summary>
    Private Function UpgradeeForm3(ByVal eid As String, ByVal controlToFind As String, ByVal htmlData As String) As String
        Dim newfrmData As New StringBuilder("")
        Try
            Dim TempData As String = ""
            Dim arrFields() As String = htmlData.ToString().Split(New String() {"id=""idCheckboxOpt_"}, StringSplitOptions.None)
            TempData = arrFields(0).ToString() 'Default Data 
            Dim fname As String = ""
            Dim varname As String = ""
            Dim txtTemp() As String
            Dim lastValue As String = ""
            For i As Integer = 1 To arrFields.Length - 1 Step 1
                fname = arrFields(i).ToString().Split(New String() {"</label>"}, StringSplitOptions.None).First().ToString()
                ' The final piece is handled separately and ends the function, so any trailing
                ' markup after its labels is copied unchanged.
                If i = arrFields.Length - 1 Then 'check if last income
                    Dim x() As String = arrFields(i).ToString().Split(New String() {"</label>"}, StringSplitOptions.None)
                    lastValue = ""
                    For j As Integer = 0 To x.Length - 1 Step 1
                        If j = 0 Then
                            varname = fname.ToString().Split(CChar(">")).Last().ToString()
                            txtTemp = fname.ToString().Split(New String() {"value="""}, StringSplitOptions.None)
                            fname = "id=""idCheckboxOpt_" & fname.Replace("""" & txtTemp(1).ToString().Split(CChar("""")).First().ToString(), """" & varname).ToString()
                            TempData = TempData & fname & "</label>"
                        Else
                            TempData = TempData & x(j).ToString() & If(j = x.Length - 1, "", "</label>")
                        End If
                    Next
                    UpgradeeForm3 = TempData.ToString()
                    Exit Function
                End If
                Dim lLabels As String = ""
                For k As Int16 = 1 To arrFields(i).ToString().Split(New String() {"</label>"}, StringSplitOptions.None).Length - 1 Step 1

                    ' The last segment gets no trailing </label>. The segments before it get one
                    ' back, which restores what Split removed.
                    If k = arrFields(i).ToString().Split(New String() {"</label>"}, StringSplitOptions.None).Length - 1 Then

                        lLabels = lLabels & arrFields(i).ToString().Split(New String() {"</label>"}, StringSplitOptions.None)(k)
                    Else
                        lLabels = lLabels & arrFields(i).ToString().Split(New String() {"</label>"}, StringSplitOptions.None)(k) & "</label>"
                    End If
                Next
                lastValue = "</label>" & lLabels
                varname = fname.ToString().Split(CChar(">")).Last().ToString()
                txtTemp = fname.ToString().Split(New String() {"value="""}, StringSplitOptions.None)
                fname = "id=""idCheckboxOpt_" & fname.Replace("""" & txtTemp(1).ToString().Split(CChar("""")).First().ToString(), """" & varname).ToString()

                TempData = TempData & fname & lastValue

            Next
            ' Reached only when the markup has no checkbox marker, in which case the input is
            ' returned as it came.
            UpgradeeForm3 = TempData.ToString()
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Adds a "Set value of" block after each action selector in the rule markup. For example, a
    ''' piece beginning 3" ... &lt;/select&gt;&lt;/div&gt;&lt;/div&gt; yields tempIndex 3. The
    ''' template's _1 ids become _3, and the block goes right after the first occurrence of that
    ''' closing sequence.
    ''' </summary>
    Private Function UpgradeRules(ByVal eid As String, ByVal ruledata As String) As String
        Dim newfrmData As New StringBuilder("")
        Dim rule As String = ""
        Try
            ' Whitespace runs are collapsed to single spaces after decoding. That way the closing
            ' sequence appears in one of only the two spacings tested below.
            ruledata = System.Text.RegularExpressions.Regex.Replace(System.Net.WebUtility.HtmlDecode(ruledata), "\s+", " ")


            Dim htmlTemplate As String = ""
            ' Each piece after the first begins with an action id suffix followed by a quote.
            Dim arrFields() As String = ruledata.ToString().Split(New String() {"idApplyActionTo_"}, StringSplitOptions.None)
            ' Markup for one set-value row: a target selector, a text input, a hidden value
            ' selector, and add and remove icons, with every id ending in _1.
            htmlTemplate = "<br /><br /><div class=""margin-top-5 margin-bottom-10 form-inline"" style=""width: 98%;""><div style=""padding-top: 11px; width: 9%; height: 20px; display: inline-block; vertical-align: top;""><label>Set value of</label></div><div style=""width: 70%; display: inline-block; margin-left: -3px;""><div id=""idSetValueWrapper_1""><div id=""idSetValue_1""><div class=""clsFrmFld-Large pull-left smart-form"" style=""padding-top: 5px;""><label class=""select no-padding"" style=""width: 36%; float: left;""><select id=""idcmbValueControl_1"" onchange=""ChangeSetValue(this)""></select><i></i></label><label style=""padding-top: 6px; margin: 0px 7px; float: left;"">to</label><input class=""form-control show"" id=""idtxtSetValue_1"" style=""width: 32%; height: 30px; float: left;"" type=""text"" /><label class=""select hidden"" style=""width: 33%; height: 30px; float: left;"" id=""idcmbSetValue_1""><select></select><i></i></label><div class=""padding-top-10"" style=""margin-left: 10px; vertical-align: middle; float: left; margin-top: -7px;""><span class=""glyphicon glyphicon-plus-sign margin-top-5"" style=""cursor: pointer;"" onclick=""addNewSetValue(event)"" id=""idAddSetValue_1""></span><span class=""glyphicon glyphicon-minus-sign margin-top-5 hidden"" id=""idRemoveSetValue_1"" style=""margin-left: 10px; cursor: pointer;"" onclick=""removeSetValue(event)""></span></div></div></div></div></div></div>"
            rule = arrFields(0)
            Dim tempIndex As String = ""

            For i As Integer = 1 To arrFields.Length - 1
                ' The suffix runs up to the first double quote. A piece with no quote gives
                ' IndexOf -1, and Substring throws.
                tempIndex = arrFields(i).Substring(0, arrFields(i).IndexOf(""""))
                ' Restores the marker that Split removed, so the output keeps the original id.
                arrFields(i) = arrFields(i).Insert(0, "idApplyActionTo_")
                ' Each action takes its own copy of the template, its _1 ids renumbered to its index;
                ' htmlTemplate keeps _1 for the next action.
                Dim actionTemplate As String = htmlTemplate.Replace("_1", "_" & tempIndex)

                ' A fragment containing neither closing sequence (a label naming the selector, say)
                ' is appended as it is.
                If arrFields(i).Contains("</select> </div> </div>") Then
                    ' 23 is the length of "</select> </div> </div>", so the template lands just
                    ' after that sequence.
                    Dim temptextIndex As Integer = arrFields(i).IndexOf("</select> </div> </div>")
                    rule = rule.Insert(rule.Length, arrFields(i).Insert(temptextIndex + 23, actionTemplate))
                ElseIf arrFields(i).Contains("</select></div></div>") Then
                    ' 21 is the length of the spaceless form "</select></div></div>".
                    Dim temptextIndex As Integer = arrFields(i).IndexOf("</select></div></div>")
                    rule = rule.Insert(rule.Length, arrFields(i).Insert(temptextIndex + 21, actionTemplate))
                Else
                    rule = rule.Insert(rule.Length, arrFields(i))
                End If
            Next

            UpgradeRules = rule.ToString()

        Catch ex As Exception
            ' As in the form passes, a failure goes to EformUpdater, which logs it and returns
            ' False; the form's rules are not written.
            Throw
        End Try

    End Function


    ''' <summary>
    ''' Appends the known build versions in ascending order. Calling it twice duplicates every
    ''' entry. The entries from "11.0" upward are the same strings EformUpdater's cases test. A
    ''' failure, such as arrBuiltVersion being Nothing, is logged and not rethrown.
    ''' </summary>
    Private Sub FillBuildVersionHistory()
        Try
            arrBuiltVersion.Add("4.0.1111")
            arrBuiltVersion.Add("4.0.1122")
            arrBuiltVersion.Add("4.0.1319")
            arrBuiltVersion.Add("4.0.1503")
            arrBuiltVersion.Add("4.0.1517")
            arrBuiltVersion.Add("4.5.0515")
            arrBuiltVersion.Add("5.0.0930")
            arrBuiltVersion.Add("5.1.1215")
            arrBuiltVersion.Add("5.1.1416")
            arrBuiltVersion.Add("5.5.0726")
            arrBuiltVersion.Add("5.7.0927")
            arrBuiltVersion.Add("5.7.1025")
            arrBuiltVersion.Add("6.0")
            arrBuiltVersion.Add("7.0")
            arrBuiltVersion.Add("7.0.1014")
            arrBuiltVersion.Add("7.2.0130")
            arrBuiltVersion.Add("8.0")

            arrBuiltVersion.Add("8.2.1030")
            arrBuiltVersion.Add("9.0")
            arrBuiltVersion.Add("10.0")
            arrBuiltVersion.Add("10.3")
            arrBuiltVersion.Add("10.7")
            arrBuiltVersion.Add("11.0")
            arrBuiltVersion.Add("11.5")
            arrBuiltVersion.Add("12.0")
            arrBuiltVersion.Add("12.5")
            arrBuiltVersion.Add("12.7")
            arrBuiltVersion.Add("13.0")
            arrBuiltVersion.Add("13.5")
            arrBuiltVersion.Add("14.0")
            arrBuiltVersion.Add("15.0")
            arrBuiltVersion.Add("16.0")

            arrBuiltVersion.Add("17.0")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Any exception while assigning the icon is caught and ignored, so callers never see a failure
    ''' here.
    ''' </summary>
    Public Sub LoadApplicationIcon(ByVal frm As Form)
        Try
            frm.Icon = newImage
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Reads a whole file into a byte array sized to the file's length. A zero-length file gives an
    ''' array of upper bound -1, which is empty. File.OpenRead sits outside the Try, so a file that
    ''' cannot be opened throws straight to the caller.
    ''' </summary>
    Public Function GetBytesFromFile(ByVal fullFilePath As String) As Byte()
        ' Open file for reading
        Dim fs As FileStream = File.OpenRead(fullFilePath)
        Try
            ' get total byte length of the file
            Dim bytes((fs.Length) - 1) As Byte
            ' read entire file into buffer
            fs.Read(bytes, 0, Convert.ToInt64(fs.Length))
            ' close file reader
            fs.Close()
            ' return the byte data
            Return bytes
        Finally
            ' Runs even if Read throws. Closing a stream that is already closed has no effect.
            fs.Close()
        End Try
    End Function

    ''' <summary>
    ''' Passing -1 for both working-set limits to SetProcessWorkingSetSize asks Windows to trim as
    ''' many pages as it can from this process's working set.
    ''' </summary>
    Public Sub OptimizeMemory()
        Try
            SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, New IntPtr(-1), New IntPtr(-1))
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs four sp_fulltext_service options as separate commands, in sequence, and then may
    ''' restart the launcher service. The first failure stops the remaining steps and is logged
    ''' only, not rethrown and not shown to the user.
    ''' </summary>
    Public Sub ReloadFulltextSearch()
        Try
            cmdExecuteNonQuery("exec sp_fulltext_service 'load_os_resources',1")
            cmdExecuteNonQuery("exec sp_fulltext_service 'verify_signature',0")
            cmdExecuteNonQuery("EXEC sp_fulltext_service 'update_languages'")

            cmdExecuteNonQuery("EXEC sp_fulltext_service 'restart_all_fdhosts'")
            If blnInstallDBbyUs = True Then
                ' This is the Full-Text Filter Daemon Launcher service of the MELRANEX named
                ' instance, touched only when blnInstallDBbyUs is True.
                Using svc As New System.ServiceProcess.ServiceController("MSSQLFDLauncher$MELRANEX")
                    ' SpinWait busy-loops for 1000 iterations, a very short pause, not 1000
                    ' milliseconds.
                    System.Threading.Thread.SpinWait(1000)
                    ' ServiceController caches Status, so Refresh is needed to read the current
                    ' state.
                    svc.Refresh()
                    If svc.Status = ServiceProcess.ServiceControllerStatus.Running Then
                        svc.Stop()
                        ' WaitForStatus without a timeout blocks until the service reaches the
                        ' state.
                        svc.WaitForStatus(ServiceProcess.ServiceControllerStatus.Stopped)
                    End If
                    svc.Refresh()
                    ' Starts the service whether it was stopped just now or was already stopped. A
                    ' service left in a pending state matches neither branch and is left alone.
                    If svc.Status = ServiceProcess.ServiceControllerStatus.Stopped Then
                        svc.Start()
                        svc.WaitForStatus(ServiceProcess.ServiceControllerStatus.Running)
                    End If
                End Using
            End If
            WriteLogServer("SQL resources loaded successfully")
        Catch ex As Exception
            WriteLogServer(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Runs a query and returns its rows. Fill opens conn if it is closed and closes it again
    ''' afterwards. A CommandTimeout of 0 removes the time limit, so long upgrade queries are not
    ''' cut off.
    ''' </summary>
    Public Function cmdDataTable(ByVal cmdText As String) As DataTable
        Dim cmd As New SqlCommand
        Dim dt As New DataTable
        Dim da As New SqlDataAdapter
        Try
            cmd.CommandText = cmdText
            cmd.Connection = conn
            cmd.CommandTimeout = 0
            da.SelectCommand = cmd
            da.Fill(dt)
            cmdDataTable = dt
        Catch ex As Exception
            WriteLogServer("Error in cmdDataTable" & vbCrLf & ex.ToString)
            Throw ex
        Finally
            da.Dispose()
            cmd.Dispose()
            dt.Dispose()
        End Try

    End Function

    Public Sub cmdExecuteNonQuery(ByVal cmdTExt As String, Optional ByVal arrayParam As ArrayList = Nothing,
Optional ByVal arrayValue As ArrayList = Nothing, Optional ByVal paramDbType As ArrayList = Nothing, Optional ByVal paramSize As ArrayList = Nothing)
        Dim cmd As New SqlCommand
        Try
            cmd.CommandText = cmdTExt
            cmd.CommandTimeout = 0
            cmd.Connection = conn
            If Not arrayParam Is Nothing Then
                For i As Integer = 0 To arrayParam.Count - 1
                    cmd.Parameters.Add("@" & arrayParam(i), paramDbType(i), paramSize(i))
                    ' Parameters are added in list order to a fresh command, so index i reaches
                    ' the parameter just added.
                    cmd.Parameters(i).Value = arrayValue(i)
                Next
            End If
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Throw ex
        Finally
            cmd.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' With blnNOTNULL True, the raw first-column value is returned, which may be DBNull or
    ''' Nothing. Otherwise a null or DBNull result is mapped to -1 as a boxed Integer, so callers
    ''' can test for -1.
    ''' </summary>
    Public Function cmdExecuteScalar(ByVal cmdText As String, Optional ByVal blnNOTNULL As Boolean = False) As Object
        Dim cmd As New SqlCommand
        Try
            cmd.CommandText = cmdText
            cmd.Connection = conn
            cmd.CommandTimeout = 0
            If blnNOTNULL = True Then
                Return cmd.ExecuteScalar()
            End If
            If cmd.ExecuteScalar Is DBNull.Value OrElse cmd.ExecuteScalar Is Nothing Then
                Return -1
            End If
            Return cmd.ExecuteScalar()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Throw ex
        Finally
            cmd.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Fills one DataTable per result set returned by the batch in cmdText.
    ''' </summary>
    Public Function cmdDataset(ByVal cmdText As String) As DataSet
        Dim ds As New DataSet
        Dim cmd As New SqlCommand
        Dim da As New SqlDataAdapter
        Try
            cmd.CommandText = cmdText
            cmd.Connection = conn
            cmd.CommandTimeout = 0
            da.SelectCommand = cmd
            da.Fill(ds)
            Return ds
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Throw ex
        Finally
            da.Dispose()
            cmd.Dispose()
            ds.Dispose()
        End Try
    End Function

    ''' <summary>
    ''' Calls a stored procedure whose name and parallel parameter and value lists are given.
    ''' AddWithValue infers each SQL type from its value. The parameter list must not be Nothing,
    ''' because its Count drives the loop, and paraValue needs at least as many entries.
    ''' </summary>
    Public Function storeProcedureDataTable(ByVal proName As String, ByVal parameter As ArrayList, ByVal paraValue As ArrayList, Optional ByVal paramType As ArrayList = Nothing) As DataTable

        Dim dt As New DataTable
        Dim cmd As New SqlCommand
        Dim da As New SqlDataAdapter
        Try
            cmd.CommandText = proName
            cmd.Connection = conn
            cmd.CommandTimeout = 0
            cmd.CommandType = CommandType.StoredProcedure
            For i As Integer = 0 To parameter.Count - 1
                cmd.Parameters.AddWithValue("@" & parameter(i), paraValue(i))
                cmd.Parameters("@" & parameter(i)).Direction = ParameterDirection.Input
            Next
            da.SelectCommand = cmd
            da.Fill(dt)
            Return dt
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error = True Then
                MsgBox(ex.ToString)
            End If
            Throw ex
        Finally
            da.Dispose()
            cmd.Dispose()
        End Try
    End Function

End Module
