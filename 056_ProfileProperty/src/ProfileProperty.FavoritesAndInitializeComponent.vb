' Records a profile's property values as a recent entry, turns a stored favorite back into rows,
' and applies it to the property grid's table dtProp. SaveToRecentList writes ACTUALVALUE as
' PROPERTYID♠PROPERTYVALUE pairs joined by ♣, and ConvertFavoriteDS splits that same text back
' into a PROPERTYID/PROPERTYVALUE/PROFILEID table. setFavorites reads the first row's ACTUALVALUE
' and PROFILEID through ConvertFavoriteDS and writes into dtProp only when PROFILEID matches
' strProfId. btnShowFav_Click builds a one-row table with those columns and raises it as an event.
' The methods share ObjDB, strUserID, dtProp, uniquekey and the arrParam1/arrValue1 lists.
Imports GalbeRio.ModMain

Partial Public Class ProfileProperty
    Inherits System.Windows.Forms.UserControl

    ''SP Parameters

    'Required by the Windows Form Designer

    Public Sub SaveToRecentList(dt As DataTable)

        Try
            '---------------------------------------------------'

            'Get Non Blank Property name and value into Recent list string--'
            Dim bNonblank As Boolean = True
            ' iMaxRows is the smaller of iRowsToAddToRecent and the row count, so the blank check
            ' never indexes past the table; with a limit of 5 and 3 rows it scans 3.
            Dim iMaxRows As Integer = 0
            If iRowsToAddToRecent <= dt.Rows.Count Then
                iMaxRows = iRowsToAddToRecent
            Else
                iMaxRows = dt.Rows.Count
            End If
            ' bNonblank stays True only while every scanned value is blank after trimming; the
            ' first non-blank value ends the scan, and the method returns early only if none is
            ' found.
            For i As Integer = 0 To iMaxRows - 1
                If dt.Rows(i)("PROPERTYVALUE").ToString.Trim <> "" Then
                    'at least one value in datatable is non blank -> save object profile, properties to Recent list
                    bNonblank = False
                    Exit For
                End If
            Next
            If bNonblank Then
                ' all properties are blank . No need to save to Recent list
                Return

            End If


            ' Start Saving to recent

            Dim iCount As Integer
            iCount = iRowsToAddToRecent

            Dim strValue As String

            Dim strProfName As String

            ' The display text starts with the profile name plus ": ", taken from the lookup when
            ' dt's profile is the one selected there and otherwise read from the PROFILE table;
            ' dt.Rows(0) is used, so every row is assumed to share one PROFILEID.
            If lkpProfile.EditValue.ToString = dt.Rows(0)("PROFILEID").ToString Then
                strProfName = lkpProfile.Text & ": "
            Else
                strProfName = ObjDB.cmdExecuteScalar("SELECT PROFILENAME FROM PROFILE WHERE PROFILEID='" & dt.Rows(0)("PROFILEID").ToString().Replace("'", "''") & "'", False) & ": "
            End If

            '--- Create string like 'PROPERTYID♠PROPERTYVALUE♣PROPERTYID♠PROPERTYVALUE♣'  ---'

            strValue = ""


            ' Distinct keeps each PROPERTYID once, in order of first appearance, and the loop
            ' below reads it by position.
            Dim distinctprop =
             From row In dt
             Select row("PROPERTYID")
             Distinct

            ' iCount is capped by the number of distinct IDs; with a limit of 5 and rows for IDs
            ' A, A, B there are 2 distinct IDs, so iCount becomes 2.
            If distinctprop.Count < iRowsToAddToRecent Then
                iCount = distinctprop.Count
            End If

            For i As Int16 = 0 To iCount - 1
                Dim sPropID As String = distinctprop(i).ToString

                If sPropID <> "" Then
                    ' Every row with the current ID is appended, so a repeated ID yields several
                    ' pairs; rows A=x, A=y, B=z give "A♠x♣A♠y♣B♠z", with no separator before the
                    ' first pair or after the last.
                    For Each prop As DataRow In dt.Select("PROPERTYID='" + sPropID + "'")
                        If strValue = "" Then
                            'set in a variable the new propertyid♠value in recent list
                            strValue = prop("PROPERTYID")
                            strValue = strValue & "♠" & prop("PROPERTYVALUE").ToString.Trim
                        Else
                            strValue = strValue & "♣" & prop("PROPERTYID").ToString.Trim
                            strValue = strValue & "♠" & prop("PROPERTYVALUE").ToString.Trim
                        End If

                        If strProfName <> "" Then
                            ' A value of exactly 6 characters starting with UR or GR, in either
                            ' case, is looked up through WF_GETUSERNAMELIST for the display text;
                            ' a result of "-1" falls back to the raw value, and ACTUALVALUE keeps
                            ' the raw value either way.
                            If (prop("PROPERTYVALUE").ToString.ToUpperInvariant.Trim.StartsWith("UR") _
                                Or prop("PROPERTYVALUE").ToString.Trim.ToUpperInvariant.StartsWith("GR")) _
                                And prop("PROPERTYVALUE").ToString.Trim.Length = 6 Then
                                Dim ActVal As String = ObjDB.cmdExecuteScalar("select dbo.WF_GETUSERNAMELIST('" & prop("PROPERTYVALUE").ToString.Trim.Replace("'", "''") & "')", False)
                                If ActVal <> "-1" Then
                                    strProfName = strProfName & ActVal & " | "
                                Else
                                    strProfName = strProfName & prop("PROPERTYVALUE").ToString.Trim & " | "
                                End If
                            Else
                                strProfName = strProfName & prop("PROPERTYVALUE").ToString.Trim & " | "
                            End If
                        End If


                    Next

                End If
            Next

            ' Each value was followed by " | ", so the trailing bar is trimmed; "Prof: a | b | "
            ' becomes "Prof: a | b".
            If strProfName.Trim.EndsWith("|") Then
                strProfName = strProfName.Trim.TrimEnd(New [Char]() {"|"c}).Trim

            End If

            '----------Meta SetData-----------'
            arrParam1.Clear()
            arrValue1.Clear()
            ' Names and values are matched by position, so the two lists must be added in the same
            ' order; INTID is sent as 0 and FILLINGTYPE as 1.
            arrParam1.Add("INTID")
            arrParam1.Add("USERID")
            arrParam1.Add("DISPLAYVALUE")
            arrParam1.Add("ACTUALVALUE")
            arrParam1.Add("FILLINGTYPE")
            arrParam1.Add("PROFILEID")
            arrValue1.Add(0)
            arrValue1.Add(strUserID)
            arrValue1.Add(strProfName)
            arrValue1.Add(strValue) ''ACTUALVALUE
            arrValue1.Add(1)
            arrValue1.Add(dt.Rows(0)("PROFILEID").ToString)
            ObjDB.storeProcedureNonQuery("META_SETDATA", arrParam1, arrValue1)

            ' The lists are class-level, so they are emptied after the call; on an exception they
            ' keep this call's entries until the next Clear.
            arrParam1.Clear()
            arrValue1.Clear()

        Catch ex As Exception
            ' Exceptions are logged, shown only when show_error is set, and not rethrown, so the
            ' caller cannot tell whether the save happened.
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Reverses the ACTUALVALUE format: "P1♠a♣P2♠b" becomes two rows, P1=a and P2=b, each with the
    ''' first row's PROFILEID; after a caught exception the function returns Nothing.
    ''' </summary>
    Private Function ConvertFavoriteDS(ByVal dtfav As DataTable) As DataTable

        Try
            Dim dt As DataTable = New DataTable()
            Dim dcols(3) As DataColumn
            dcols(0) = New DataColumn("PROPERTYID", Type.GetType("System.String"))
            dcols(1) = New DataColumn("PROPERTYVALUE", Type.GetType("System.String"))
            dcols(2) = New DataColumn("PROFILEID", Type.GetType("System.String"))
            dt.Columns.AddRange(dcols)

            Dim strPropValueArray(), strIdVlueArray() As String
            ' Only the first row of dtfav is read; empty pieces from splitting on ♣, such as one
            ' after a trailing separator, are skipped.
            strPropValueArray = dtfav.Rows(0)("ACTUALVALUE").ToString.Split("♣")
            For i As Integer = 0 To strPropValueArray.Length - 1
                If strPropValueArray(i) <> "" Then
                    Dim ndr As DataRow
                    ndr = dt.NewRow()
                    ndr("PROFILEID") = dtfav.Rows(0)("PROFILEID").ToString()
                    strIdVlueArray = strPropValueArray(i).Split("♠")
                    ndr("PROPERTYID") = strIdVlueArray(0)
                    ndr("PROPERTYVALUE") = strIdVlueArray(1)
                    dt.Rows.Add(ndr)
                    dt.AcceptChanges()
                End If
            Next


            Return dt

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try

    End Function


    Public Sub setFavorites(ByVal dtfav As DataTable)

        Try
            ' A Nothing table is ignored, but a table with no rows throws at Rows(0), which the
            ' handler below logs.
            If dtfav Is Nothing Then Return

            ' Profile IDs are compared case-insensitively; on a mismatch nothing in dtProp
            ' changes.
            If dtfav.Rows(0)("PROFILEID").ToString.ToUpperInvariant = strProfId.ToUpperInvariant Then
                Dim dt1 As DataTable = ConvertFavoriteDS(dtfav)
                Dim distinctprop =
             From row In dt1
             Select row("PROPERTYID")
             Distinct
                For i As Integer = 0 To distinctprop.Count - 1
                    Dim drfav() As DataRow = dt1.Select("PROPERTYID='" + distinctprop(i).ToString + "'")

                    ' With a single favorite value, the matching dtProp row is overwritten only
                    ' when dtProp holds exactly one row for that ID and its LOCKED text is "FALSE"
                    ' in any case; dates go through formatdate, and an empty date is stored as "".
                    If drfav.Length = 1 Then
                        Dim dr() As DataRow = dtProp.Select("PROPERTYID='" + distinctprop(i).ToString + "'")
                        If dr.Length = 1 Then

                            If dr(0)("LOCKED").ToString.ToUpperInvariant = "FALSE" Then
                                If dr(0)("DATATYPE").ToString.ToUpperInvariant = "DATE" Then
                                    If drfav(0)("PROPERTYVALUE").ToString <> "" Then
                                        dr(0)("PROPERTYVALUE") = formatdate(drfav(0)("PROPERTYVALUE"))
                                    Else
                                        dr(0)("PROPERTYVALUE") = ""
                                    End If

                                Else
                                    dr(0)("PROPERTYVALUE") = drfav(0)("PROPERTYVALUE")
                                End If
                            End If
                        End If
                    ElseIf drfav.Length > 1 Then
                        Dim dr() As DataRow = dtProp.Select("PROPERTYID='" + distinctprop(i).ToString + "'")
                        If dr.Length = 1 Then

                            If dr(0)("LOCKED").ToString.ToUpperInvariant = "FALSE" Then
                                If dr(0)("DATATYPE").ToString.ToUpperInvariant = "DATE" Then
                                    If drfav(0)("PROPERTYVALUE").ToString <> "" Then
                                        dr(0)("PROPERTYVALUE") = formatdate(drfav(0)("PROPERTYVALUE"))
                                    Else
                                        dr(0)("PROPERTYVALUE") = ""
                                    End If
                                Else
                                    dr(0)("PROPERTYVALUE") = drfav(0)("PROPERTYVALUE")
                                End If

                                Dim iIndex As Integer
                                ' iIndex moves forward after each insert, so added rows keep the
                                ' favorite's order; values A, B, C on a row at index 4 leave A at
                                ' 4, B at 5 and C at 6.
                                iIndex = dtProp.Rows.IndexOf(dr(0))
                                Dim ndr As DataRow
                                For j As Integer = 1 To drfav.Length - 1
                                    ndr = dtProp.NewRow
                                    For Each col As DataColumn In dtProp.Columns
                                        ' New rows copy every other column from the original row;
                                        ' PROPERTYNAME and ADD are cleared, MINUS gets the cross
                                        ' icon, and KEY takes the next uniquekey so each added row
                                        ' gets its own key.
                                        If col.ColumnName = "PROPERTYNAME" Then
                                            ndr(col) = DBNull.Value
                                        ElseIf col.ColumnName = "MINUS" Then
                                            ndr(col) = My.Resources.icon_cross
                                        ElseIf col.ColumnName = "ADD" Then
                                            ndr(col) = DBNull.Value
                                        ElseIf col.ColumnName = "PROPERTYVALUE" Then
                                            If dr(0)("DATATYPE").ToString.ToUpperInvariant = "DATE" Then
                                                ' An empty date on an added row is not written, so
                                                ' its PROPERTYVALUE keeps the new row's default
                                                ' instead of "".
                                                If drfav(j)("PROPERTYVALUE").ToString <> "" Then
                                                    ndr(col) = formatdate(drfav(j)("PROPERTYVALUE").ToString)
                                                End If
                                            Else
                                                ndr(col) = drfav(j)("PROPERTYVALUE").ToString
                                            End If

                                        ElseIf col.ColumnName = "KEY" Then
                                            uniquekey = uniquekey + 1
                                            ndr(col) = uniquekey
                                        Else
                                            ndr(col) = dr(0)(col)
                                        End If
                                    Next
                                    dtProp.Rows.InsertAt(ndr, iIndex + 1)
                                    dtProp.AcceptChanges()
                                    iIndex = iIndex + 1

                                Next

                            End If
                        End If
                    End If
                Next
            Else
                MsgBox("profile doesnot match.")
            End If

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' On OK, the dialog's display text, encoded value and profile ID are put into a one-row table
    ''' with the columns setFavorites and ConvertFavoriteDS read, then raised through
    ''' btnFavProfile_clicked.
    ''' </summary>
    Private Sub btnShowFav_Click(sender As Object, e As EventArgs) Handles btnShowFav.Click

        Try
            Dim objfrmFillMetadata As New frmFillMetadata(strUserID, ObjDB)

            If objfrmFillMetadata.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then


                Dim dt As New DataTable
                dt.Columns.Add("DISPLAYVALUE")
                dt.Columns.Add("ACTUALVALUE")
                dt.Columns.Add("PROFILEID")
                Dim dr = dt.NewRow

                dr("DISPLAYVALUE") = objfrmFillMetadata.DisplayMetadataValue
                dr("ACTUALVALUE") = objfrmFillMetadata.ActualMetadataValue
                dr("PROFILEID") = objfrmFillMetadata.ProfileID

                dt.Rows.Add(dr)
                dt.AcceptChanges()

                RaiseEvent btnFavProfile_clicked(dt)

            End If

            objfrmFillMetadata.Dispose()
        Catch ex As Exception
            WriteLogError(LogLocation.Client, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Returns True when StrValue contains any character of Pattern; Pattern is used as a set of
    ''' single characters inside a regex character class, not as a regex.
    ''' </summary>
    Public Function Checkstring(ByRef StrValue As String, ByVal Pattern As String) As Boolean

        Try
            ' "]" and "+" are removed from Pattern below, so a value sharing either character with
            ' Pattern is reported at once; this early return skips the control-character cleanup
            ' at the end.
            If ((InStr(StrValue, "]") > 0 And InStr(Pattern, "]") > 0) Or (InStr(StrValue, "+") > 0 And InStr(Pattern, "+") > 0)) Then
                Return True
            End If

            Pattern = Pattern.Replace("]", "")


            ' Inside the class, "\", "^" and "-" are escaped so they match themselves; "a-c"
            ' becomes "([a\-c])", which matches a, "-" or c, not b.
            Pattern = Pattern.Replace("\", "\\")
            Pattern = Pattern.Replace(")", "))")
            Pattern = Pattern.Replace("(", "((")
            Pattern = Pattern.Replace("{", "{{")
            Pattern = Pattern.Replace("}", "}}")
            Pattern = Pattern.Replace("^", "\^")
            Pattern = Pattern.Replace("-", "\-")
            Pattern = Pattern.Replace("+", "")
            Pattern = Pattern.Replace("""", """""")
            Pattern = "([" & Pattern & "])"

            If System.Text.RegularExpressions.Regex.Match(StrValue, Pattern).Success Then
                Checkstring = True
            Else
                Checkstring = False
            End If


            ' StrValue is ByRef, so the caller's string is changed: characters 0–31, 127 and 160
            ' become spaces after the match is decided.
            If StrValue <> "" Then
                For CtrlCode As Integer = 0 To 31
                    StrValue = StrValue.Replace(Chr(CtrlCode), " ")
                Next
                StrValue = StrValue.Replace(Chr(&H7F), " ")
                StrValue = StrValue.Replace(Chr(160), " ")
            End If

        Catch ex As Exception
            ' A failure is logged and the function returns False unless Checkstring was already
            ' set.
            WriteLogError(LogLocation.Client, ex)
        End Try

    End Function

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' components holds ToolTipController1 and imgProfProp, both created with
            ' Me.components, so they are disposed together with the control.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProfileProperty))
        Me.lkpProfile = New DevExpress.XtraEditors.LookUpEdit()
        Me.gdProfile = New DevExpress.XtraGrid.GridControl()
        Me.gvProfile = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.RepositoryItemLookUpEdit1 = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit()
        Me.ToolTipController1 = New DevExpress.Utils.ToolTipController(Me.components)
        Me.lblProfile = New DevExpress.XtraEditors.LabelControl()
        Me.pnlProfile = New DevExpress.XtraEditors.PanelControl()
        Me.btnShowFav = New DevExpress.XtraEditors.SimpleButton()
        Me.PanelControl1 = New DevExpress.XtraEditors.PanelControl()
        Me.cmdCreateProfile = New DevExpress.XtraEditors.SimpleButton()
        Me.imgProfProp = New DevExpress.Utils.ImageCollection(Me.components)
        Me.HyplblFav = New DevExpress.XtraEditors.HyperlinkLabelControl()
        Me.pnlfav = New System.Windows.Forms.Panel()
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gdProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gvProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RepositoryItemLookUpEdit1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pnlProfile, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProfile.SuspendLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControl1.SuspendLayout()
        CType(Me.imgProfProp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlfav.SuspendLayout()
        Me.SuspendLayout()
        '
        'lkpProfile
        '
        resources.ApplyResources(Me.lkpProfile, "lkpProfile")
        Me.lkpProfile.Name = "lkpProfile"
        Me.lkpProfile.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("lkpProfile.Properties.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.lkpProfile.Properties.NullText = resources.GetString("lkpProfile.Properties.NullText")
        Me.lkpProfile.Properties.ShowFooter = False
        Me.lkpProfile.Properties.ShowHeader = False
        '
        'gdProfile
        '
        resources.ApplyResources(Me.gdProfile, "gdProfile")
        Me.gdProfile.MainView = Me.gvProfile
        Me.gdProfile.Name = "gdProfile"
        Me.gdProfile.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RepositoryItemLookUpEdit1})
        Me.gdProfile.ToolTipController = Me.ToolTipController1
        Me.gdProfile.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.gvProfile})
        '
        'gvProfile
        '
        Me.gvProfile.GridControl = Me.gdProfile
        Me.gvProfile.Name = "gvProfile"
        Me.gvProfile.OptionsBehavior.AllowIncrementalSearch = True
        Me.gvProfile.OptionsBehavior.EditingMode = DevExpress.XtraGrid.Views.Grid.GridEditingMode.Inplace
        Me.gvProfile.OptionsBehavior.FocusLeaveOnTab = True
        Me.gvProfile.OptionsMenu.EnableColumnMenu = False
        Me.gvProfile.OptionsMenu.EnableFooterMenu = False
        Me.gvProfile.OptionsSelection.EnableAppearanceFocusedCell = False
        Me.gvProfile.OptionsSelection.EnableAppearanceFocusedRow = False
        Me.gvProfile.OptionsView.EnableAppearanceOddRow = True
        Me.gvProfile.OptionsView.ShowColumnHeaders = False
        Me.gvProfile.OptionsView.ShowGroupPanel = False
        Me.gvProfile.OptionsView.ShowIndicator = False
        Me.gvProfile.OptionsView.ShowPreviewRowLines = DevExpress.Utils.DefaultBoolean.[False]
        Me.gvProfile.OptionsView.ShowVerticalLines = DevExpress.Utils.DefaultBoolean.[False]
        '
        'RepositoryItemLookUpEdit1
        '
        resources.ApplyResources(Me.RepositoryItemLookUpEdit1, "RepositoryItemLookUpEdit1")
        Me.RepositoryItemLookUpEdit1.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(CType(resources.GetObject("RepositoryItemLookUpEdit1.Buttons"), DevExpress.XtraEditors.Controls.ButtonPredefines))})
        Me.RepositoryItemLookUpEdit1.Name = "RepositoryItemLookUpEdit1"
        '
        'lblProfile
        '
        resources.ApplyResources(Me.lblProfile, "lblProfile")
        Me.lblProfile.Name = "lblProfile"
        '
        'pnlProfile
        '
        Me.pnlProfile.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.pnlProfile.Appearance.Options.UseBackColor = True
        Me.pnlProfile.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.pnlProfile.Controls.Add(Me.btnShowFav)
        Me.pnlProfile.Controls.Add(Me.PanelControl1)
        Me.pnlProfile.Controls.Add(Me.lkpProfile)
        Me.pnlProfile.Controls.Add(Me.lblProfile)
        resources.ApplyResources(Me.pnlProfile, "pnlProfile")
        Me.pnlProfile.Name = "pnlProfile"
        '
        'btnShowFav
        '
        resources.ApplyResources(Me.btnShowFav, "btnShowFav")
        Me.btnShowFav.ImageOptions.Image = CType(resources.GetObject("btnShowFav.ImageOptions.Image"), System.Drawing.Image)
        Me.btnShowFav.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter
        Me.btnShowFav.Name = "btnShowFav"
        Me.btnShowFav.PaintStyle = DevExpress.XtraEditors.Controls.PaintStyles.Light
        '
        'PanelControl1
        '
        Me.PanelControl1.Appearance.BackColor = System.Drawing.Color.Transparent
        Me.PanelControl1.Appearance.Options.UseBackColor = True
        Me.PanelControl1.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
        Me.PanelControl1.Controls.Add(Me.cmdCreateProfile)
        resources.ApplyResources(Me.PanelControl1, "PanelControl1")
        Me.PanelControl1.Name = "PanelControl1"
        '
        'cmdCreateProfile
        '
        Me.cmdCreateProfile.ImageOptions.Image = CType(resources.GetObject("cmdCreateProfile.ImageOptions.Image"), System.Drawing.Image)
        Me.cmdCreateProfile.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.BottomCenter
        Me.cmdCreateProfile.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.TopRight
        resources.ApplyResources(Me.cmdCreateProfile, "cmdCreateProfile")
        Me.cmdCreateProfile.Name = "cmdCreateProfile"
        '
        'imgProfProp
        '
        resources.ApplyResources(Me.imgProfProp, "imgProfProp")
        Me.imgProfProp.ImageStream = CType(resources.GetObject("imgProfProp.ImageStream"), DevExpress.Utils.ImageCollectionStreamer)
        Me.imgProfProp.Images.SetKeyName(0, "mallet.png")
        Me.imgProfProp.Images.SetKeyName(1, "key3.png")
        Me.imgProfProp.Images.SetKeyName(2, "1409673466_key.png")
        Me.imgProfProp.Images.SetKeyName(3, "1409674612_bullet_key.png")
        '
        'HyplblFav
        '
        resources.ApplyResources(Me.HyplblFav, "HyplblFav")
        Me.HyplblFav.LinkBehavior = System.Windows.Forms.LinkBehavior.NeverUnderline
        Me.HyplblFav.Name = "HyplblFav"
        '
        'pnlfav
        '
        Me.pnlfav.Controls.Add(Me.HyplblFav)
        resources.ApplyResources(Me.pnlfav, "pnlfav")
        Me.pnlfav.Name = "pnlfav"
        '
        'ProfileProperty
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.gdProfile)
        Me.Controls.Add(Me.pnlfav)
        Me.Controls.Add(Me.pnlProfile)
        Me.Name = "ProfileProperty"
        CType(Me.lkpProfile.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gdProfile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gvProfile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RepositoryItemLookUpEdit1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pnlProfile, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProfile.ResumeLayout(False)
        Me.pnlProfile.PerformLayout()
        CType(Me.PanelControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControl1.ResumeLayout(False)
        CType(Me.imgProfProp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlfav.ResumeLayout(False)
        Me.pnlfav.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
