' Builds the favourites toolbar and runs saved searches for the current user. FillFavtoolbar
' rebuilds BarFav from two favourites lists: saved-search entries (IDs starting "SS") are matched
' against SAVESEARCH and kept only when runnable, and every other favourite gets an icon looked up
' by its ICONID. ExecuteSaveSearch loads one SAVESEARCH row plus its SAVESEARCHPROFILE rows. It
' either turns them into a Search object and fills the file list with the results the user may
' list, or opens the profile-search panel with the criteria pre-filled. Both methods share form
' state such as objDB, strUserId, BarFav, lvdrfl, itemcol and the search panels.
Imports System.IO
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraBars
Imports DevExpress.XtraNavBar
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraEditors

Imports System.Runtime.InteropServices
Imports System.Reflection.Emit
Imports System.Security.Permissions
Imports System.Drawing.Printing
Imports DevExpress.XtraTreeList.Columns
Imports System.Media
Imports DevExpress.XtraTreeList
Imports JalraVex
Imports JalraVex.MelranexMisc
Imports OpenVault.ModOpenvault
Imports GalbeRio
Imports DevExpress.XtraEditors.Repository

Partial Public Class frmOpenvault
    Inherits DevExpress.XtraEditors.XtraForm


    ''' <summary>
    ''' Rebuilds the favourites bar in two passes, saved searches first and then ordinary
    ''' favourites, so saved-search buttons always come before the others. Any exception is written
    ''' to the log and shown only when show_error is set; buttons added before the failure stay on
    ''' the bar.
    ''' </summary>
    Private Sub FillFavtoolbar()

        Try
            'Fill in Favorites
            Dim FavData As New Favorites
            ' Clearing first lets the method be called again without duplicating buttons.
            BarFav.ItemLinks.Clear()
            Dim dtFav As New DataTable
            ' The All list is used only for its "SS" entries here; the other entries come from the
            ' NonSS list in the second pass.
            dtFav = FavData.GetFavoritesData(mainmodule.FavoriteFillMode.All, modOpenvault.strUserId)

            For i As Int16 = 0 To dtFav.Rows.Count - 1
                If dtFav.Rows(i).Item("FFID").ToString.StartsWith("SS") Then

                    Dim ds As DataSet
                    ' In VB a local declared inside a loop keeps its value across iterations when
                    ' it has no initializer, so the SAVESEARCH query runs only for the first "SS"
                    ' favourite and its result is reused for the rest.
                    If ds Is Nothing Then
                        ' Non-admin users see only public saved searches (SECURITY '0') or their
                        ' own, while admins see every "SS" row. The user id is embedded with
                        ' single quotes doubled so it stays a string literal.
                        If Not blnIsAdmin Then
                            ds = objDB.cmdDataset("SELECT SSNO,SSNAME,CONDFLG,SFNAME,SDESC,SCONT,SVERSION,SPATH" & _
                                           ",FILECREATED,CHECKEDBY,CONVERT(VARCHAR,FROM_DT,101)AS FROM_DT,CONVERT(VARCHAR,[THROUGH_DT],101) AS THROUGH_DT" & _
                                           ",FILEMODE,DAYS,SIZEMODE,FSIZE,OWNERID,SPROFILE,STEXT,VERSION,SEARCHTEXT,SNOTE" & _
                                           ",FLAGNAME,SFOLDERFILE,SOWNER,SECURITY,TYPEOFSEARCH,SHOWCRITERIA, ARCHIVED, PS_CRDTCRITERIA," & _
                                           "PS_CRDTVALUE, PS_MDDTCRITERIA, PS_MDDTVALUE, PS_TEXTINFILE, PS_DOCID FROM SAVESEARCH WHERE (SECURITY='0' OR SOWNER='" & Replace(strUserId, "'", "''") & "') AND SUBSTRING(SSNO,1,2)='SS' ORDER BY SSNAME")
                        Else
                            ds = objDB.cmdDataset("SELECT SSNO,SSNAME,CONDFLG,SFNAME,SDESC,SCONT,SVERSION,SPATH" & _
                                           ",FILECREATED,CHECKEDBY,CONVERT(VARCHAR,FROM_DT,101)AS FROM_DT,CONVERT(VARCHAR,[THROUGH_DT],101) AS THROUGH_DT" & _
                                           ",FILEMODE,DAYS,SIZEMODE,FSIZE,OWNERID,SPROFILE,STEXT,VERSION,SEARCHTEXT,SNOTE" & _
                                           ",FLAGNAME,SFOLDERFILE,SOWNER,SECURITY,TYPEOFSEARCH,SHOWCRITERIA, ARCHIVED, PS_CRDTCRITERIA," & _
                                           "PS_CRDTVALUE, PS_MDDTCRITERIA, PS_MDDTVALUE, PS_TEXTINFILE, PS_DOCID FROM SAVESEARCH WHERE SUBSTRING(SSNO,1,2)='SS'  ORDER BY SSNAME")
                        End If
                    End If


                    ' Finds the saved-search row whose SSNO equals this favourite's FFID. A
                    ' favourite whose search is not visible to the user yields no match and gets
                    ' no button.
                    Dim eSSn = From n In ds.Tables(0) Where n.Item("SSNO").ToString() = dtFav.Rows(i).Item("FFID").ToString() Select n
                    ' A button is added only for type 1 searches with SHOWCRITERIA "N", or for any
                    ' type 2 search. For example, a type 1 search with SHOWCRITERIA "Y" is left
                    ' off the bar.
                    If eSSn.Count > 0 AndAlso ((eSSn(0)("TYPEOFSEARCH") = 1 And eSSn(0)("SHOWCRITERIA") = "N") Or eSSn(0)("TYPEOFSEARCH") = 2) Then
                        FavItem = New BarButtonItem
                        ' Doubling "&" makes the bar show the character literally instead of
                        ' treating it as a mnemonic prefix.
                        FavItem.Caption = dtFav.Rows(i).Item("FFNAME").ToString.Replace("&", "&&")
                        FavItem.Tag = dtFav.Rows(i).Item("FFID").ToString()
                        ' These three saved-search IDs get image 8 from ImgSmall, and every other
                        ' saved search gets image 7.
                        If dtFav.Rows(i).Item("FFID").ToString.Trim = "SS0001" Or dtFav.Rows(i).Item("FFID").ToString.Trim = "SS0005" Or dtFav.Rows(i).Item("FFID").ToString.Trim = "SS9999" Then
                            FavItem.Glyph = ImgSmall.Images(8)
                        Else
                            FavItem.Glyph = ImgSmall.Images(7)
                        End If
                        ' Replaces the plain FFID tag with SSNO, SECURITY and SOWNER joined by
                        ' "#", for example "SS0012#0#owner". The click handler can then split out
                        ' all three without another query.
                        FavItem.Tag = eSSn(0)("SSNO").ToString() + "#" + eSSn(0)("SECURITY").ToString() + "#" + eSSn(0)("SOWNER").ToString()
                        FavItem.PaintStyle = BarItemPaintStyle.CaptionGlyph
                        BarFav.AddItem(FavItem)
                        AddHandler FavItem.ItemClick, AddressOf FavItem_ItemClick
                        ' Marking each new link as a group start draws a separator before every
                        ' favourite button.
                        BarFav.ItemLinks(BarFav.ItemLinks.Count - 1).BeginGroup = True
                    End If
                End If
            Next
            dtFav.Dispose()

            Dim dtFav1 As New DataTable
            ' Second pass over non-saved-search favourites. Their tag stays the bare FFID, so it
            ' can be told apart from the "#"-joined saved-search tags.
            dtFav1 = FavData.GetFavoritesData(mainmodule.FavoriteFillMode.NonSS, modOpenvault.strUserId)

            For i As Int16 = 0 To dtFav1.Rows.Count - 1

                FavItem = New BarButtonItem
                FavItem.Caption = dtFav1.Rows(i).Item("FFNAME").ToString.Replace("&", "&&")
                FavItem.Tag = dtFav1.Rows(i).Item("FFID").ToString()
                ' The glyph index is the position of "AUM" plus ICONID in IconArrayMain, the same
                ' lookup used for folder icons in the result list.
                FavItem.Glyph = glyphimgcol.Images(IconArrayMain.IndexOf("AUM" & dtFav1.Rows(i).Item("ICONID")))
                FavItem.PaintStyle = BarItemPaintStyle.CaptionGlyph
                BarFav.AddItem(FavItem)
                AddHandler FavItem.ItemClick, AddressOf FavItem_ItemClick
                BarFav.ItemLinks(BarFav.ItemLinks.Count - 1).BeginGroup = True

            Next

            dtFav1.Dispose()
            FavData.Dispose()

        Catch ex As Exception
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Runs or opens the saved search ssno. The code reads Rows(0) of the SAVESEARCH result without
    ''' checking it, so the SSNO must exist. Table 0 holds the search definition and table 1 its
    ''' profile conditions.
    ''' </summary>
    Private Sub ExecuteSaveSearch(ByVal ssno As String)
        Dim ds As DataSet = objDB.cmdDataset("SELECT SSNO,SSNAME,CONDFLG,SFNAME,SDESC,SCONT,SVERSION,SPATH" & _
                                       ",FILECREATED,CHECKEDBY,CONVERT(VARCHAR,FROM_DT,101)AS FROM_DT,CONVERT(VARCHAR,[THROUGH_DT],101) AS THROUGH_DT" & _
                                       ",FILEMODE,DAYS,SIZEMODE,FSIZE,OWNERID,SPROFILE,STEXT,VERSION,SEARCHTEXT,SNOTE" & _
                                       ",FLAGNAME,SFOLDERFILE,SOWNER,SECURITY,TYPEOFSEARCH,SHOWCRITERIA,SRCH_IN_CURNT_FOLDER,ARCHIVED,PS_CRDTCRITERIA," & _
                                       "PS_CRDTVALUE,PS_MDDTCRITERIA,PS_MDDTVALUE,PS_TEXTINFILE, PS_DOCID FROM SAVESEARCH WHERE SSNO ='" & Replace(ssno, "'", "''") & "'")
        Dim dt As DataTable = objDB.cmdDataTable("SELECT SSNO,PROFILEID, PROPERTYID, PROPERTYVALUE, CRITERIA, CONDITION, WITHABOVE FROM SAVESEARCHPROFILE WHERE SSNO='" & Replace(ssno, "'", "''") & "'")
        ' Adding the profile rows as Tables(1) keeps both tables in one DataSet, which is also
        ' what SetValuesProfileSearch receives in the criteria branch.
        ds.Tables.Add(dt)

        ' SHOWCRITERIA "N" runs the search at once, and "Y" with TYPEOFSEARCH 2 opens the search
        ' panel instead. Any other combination does nothing.
        If ds.Tables(0).Rows(0)("SHOWCRITERIA") = "N" Then
            Dim objSearch As New Search
            objSearch.UserID = strUserId
            objSearch.SSNO = ds.Tables(0).Rows(0)("SSNO").ToString()
            objSearch.SSNAME = ds.Tables(0).Rows(0)("SSNAME").ToString()
            objSearch.SFNAME = ds.Tables(0).Rows(0)("SFNAME").ToString()
            objSearch.SDESC = ds.Tables(0).Rows(0)("SDESC").ToString()
            objSearch.CONDFLG = ds.Tables(0).Rows(0)("CONDFLG").ToString()
            objSearch.SCONT = ds.Tables(0).Rows(0)("SCONT").ToString()
            objSearch.SVERSION = ds.Tables(0).Rows(0)("SVERSION").ToString()
            ' VERSION is read only when version search is on; CInt on an empty value would throw.
            If objSearch.SVERSION = "Y" Then
                objSearch.VERSION = CInt(ds.Tables(0).Rows(0)("VERSION").ToString())
            End If

            objSearch.Archived = ds.Tables(0).Rows(0)("ARCHIVED").ToString()
            objSearch.SNOTE = ds.Tables(0).Rows(0)("SNOTE").ToString()

            objSearch.SPATH = ds.Tables(0).Rows(0)("SPATH").ToString()
            objSearch.OWNERID = ds.Tables(0).Rows(0)("OWNERID").ToString()

            objSearch.CHECKEDBY = ds.Tables(0).Rows(0)("CHECKEDBY").ToString()
            ' A stored "-1" for CHECKEDBY or OWNERID stands for the user running the search, so it
            ' is replaced with strUserId.
            If objSearch.CHECKEDBY = "-1" Then
                objSearch.CHECKEDBY = strUserId
            End If
            If objSearch.OWNERID = "-1" Then
                objSearch.OWNERID = strUserId
            End If
            objSearch.FILEMODE = ds.Tables(0).Rows(0)("FILEMODE").ToString()
            ' FILEMODE starts as the raw stored text. It becomes the column name FILEMODIFIEDDATE
            ' or FILECREATEDDATE when it contains the localized "modified" or "created" resource
            ' text, and otherwise keeps the raw value.
            If ds.Tables(0).Rows(0)("FILEMODE") IsNot DBNull.Value Then
                If ds.Tables(0).Rows(0)("FILEMODE").ToString().Contains(My.Resources.strModified) Then
                    objSearch.FILEMODE = "FILEMODIFIEDDATE"
                ElseIf ds.Tables(0).Rows(0)("FILEMODE").ToString().Contains(My.Resources.strcreated) Then
                    objSearch.FILEMODE = "FILECREATEDDATE"
                End If
            End If
            ' A DBNull DAYS also converts to "", so a missing value becomes 0 rather than failing
            ' in CInt.
            If ds.Tables(0).Rows(0)("DAYS").ToString() = "" Then
                objSearch.DAYS = 0
            Else
                objSearch.DAYS = CInt(ds.Tables(0).Rows(0)("DAYS").ToString())
            End If

            objSearch.TYPEOFSEARCH = ds.Tables(0).Rows(0)("TYPEOFSEARCH").ToString()
            objSearch.SIZEMODE = ds.Tables(0).Rows(0)("SIZEMODE").ToString()
            objSearch.FILECREATED = ds.Tables(0).Rows(0)("FILECREATED").ToString()
            objSearch.SPROFILE = ds.Tables(0).Rows(0)("SPROFILE").ToString()
            objSearch.FLAGNAME = ds.Tables(0).Rows(0)("FLAGNAME").ToString()
            objSearch.FSIZE = ds.Tables(0).Rows(0)("FSIZE").ToString()
            objSearch.SFOLDERFILE = CShort(ds.Tables(0).Rows(0)("SFOLDERFILE").ToString())
            ' Stored modes 0 and 1 are widened to 2 unless blnIsNewFile is set; other values pass
            ' through unchanged.
            If (objSearch.SFOLDERFILE = 0 Or objSearch.SFOLDERFILE = 1) AndAlso Not blnIsNewFile Then objSearch.SFOLDERFILE = 2
            If ds.Tables(0).Rows(0)("SEARCHTEXT") IsNot DBNull.Value Then
                objSearch.SEARCHTEXT = ds.Tables(0).Rows(0)("SEARCHTEXT")
            Else
                objSearch.SEARCHTEXT = ""
            End If

            ' Profile conditions are loaded only when SPROFILE is "1" and the profile table has
            ' rows. Otherwise PROFILEDETAILS is not assigned here.
            If objSearch.SPROFILE = "1" And ds.Tables.Count > 1 Then
                If ds.Tables(1).Rows.Count > 0 Then
                    objSearch.PROFILEDETAILS = New List(Of SearchProfile)

                    For i As Int32 = 0 To ds.Tables(1).Rows.Count - 1
                        Dim oSrchProfile As New SearchProfile
                        oSrchProfile.SSNO = ""
                        oSrchProfile.Condition = ds.Tables(1).Rows(i)("CONDITION").ToString()
                        oSrchProfile.Profileid = ds.Tables(1).Rows(i)("PROFILEID").ToString()
                        oSrchProfile.Propertyid = ds.Tables(1).Rows(i)("PROPERTYID").ToString().Trim()
                        ' A blank property id is stored as "-99", and a blank value as the
                        ' localized "any" text, so each condition carries non-empty fields.
                        If oSrchProfile.Propertyid = "" Then
                            oSrchProfile.Propertyid = "-99"
                        End If

                        oSrchProfile.PropertyValue = ds.Tables(1).Rows(i)("PROPERTYVALUE").ToString().Trim()
                        If oSrchProfile.PropertyValue = "" Then oSrchProfile.PropertyValue = My.Resources.OP_Search_Any


                        oSrchProfile.DataType = "TEXT"
                        ' The data type comes from the PROPERTIES table whenever a property id is
                        ' present, with STATIC mapped to TEXT. When the property id is blank the
                        ' data type is set to "".
                        If ds.Tables(1).Rows(i)("PROPERTYVALUE").ToString().Trim() <> "" Or ds.Tables(1).Rows(i)("PROPERTYID").ToString().Trim() <> "" Then

                            If ds.Tables(1).Rows(i)("PROPERTYID").ToString().Trim() <> "" Then
                                oSrchProfile.DataType = objDB.cmdExecuteScalar("SELECT DATATYPE FROM " & _
                                                                               "PROPERTIES WHERE PROPERTYID='" & ds.Tables(1).Rows(i)("PROPERTYID").ToString().Trim().Replace("'", "''") & "'", False)
                                If oSrchProfile.DataType.ToUpper(Cl_En) = "STATIC" Then
                                    oSrchProfile.DataType = "TEXT"
                                End If
                            Else
                                oSrchProfile.DataType = ""
                            End If

                        Else
                            oSrchProfile.DataType = ""
                        End If


                        oSrchProfile.Criteria = ds.Tables(1).Rows(i)("CRITERIA").ToString()
                        oSrchProfile.Withabove = ds.Tables(1).Rows(i)("WITHABOVE").ToString()
                        objSearch.PROFILEDETAILS.Add(oSrchProfile)
                    Next
                End If
            End If
            ' Type 2 searches use the PS_ fields. Any created- or modified-date value switches
            ' FILEMODE to CREATEDDATE and sets both range ends to today via String_to_Date.
            If ds.Tables(0).Rows(0)("TYPEOFSEARCH") = "2" Then
                objSearch.CalledFrom = Search.eCalledFrom.FromSavedSearch
                objSearch.PS_TEXTINFILE = ds.Tables(0).Rows(0)("PS_TEXTINFILE").ToString()
                objSearch.PS_CRDTCRITERIA = ds.Tables(0).Rows(0)("PS_CRDTCRITERIA").ToString()
                objSearch.PS_CRDTVALUE = ds.Tables(0).Rows(0)("PS_CRDTVALUE").ToString()
                objSearch.PS_MDDTCRITERIA = ds.Tables(0).Rows(0)("PS_MDDTCRITERIA").ToString()
                objSearch.PS_MDDTVALUE = ds.Tables(0).Rows(0)("PS_MDDTVALUE").ToString()
                objSearch.PS_DOCID = ds.Tables(0).Rows(0)("PS_DOCID").ToString()
                If objSearch.PS_CRDTVALUE <> "" Or objSearch.PS_MDDTVALUE <> "" Then
                    objSearch.FILEMODE = "CREATEDDATE"
                    objSearch.THROUGH_DT = String_to_Date(Now.Date)
                    objSearch.FROM_DT = String_to_Date(Now.Date)

                End If
                ' A document id narrows the search to that id alone, so text, name, description,
                ' version, note, content, date and flag criteria are all blanked.
                If objSearch.PS_DOCID <> "" Then
                    objSearch.SEARCHTEXT = ""
                    objSearch.SFNAME = "N"
                    objSearch.SDESC = "N"
                    objSearch.SVERSION = "N"
                    objSearch.SNOTE = "N"
                    objSearch.SCONT = "N"
                    objSearch.PS_TEXTINFILE = ""
                    objSearch.PS_CRDTCRITERIA = ""
                    objSearch.PS_CRDTVALUE = ""
                    objSearch.PS_MDDTCRITERIA = ""
                    objSearch.PS_MDDTVALUE = ""
                    objSearch.FLAGNAME = ""
                Else
                    ' Without a document id, the plain date range and day count are cleared,
                    ' leaving only the PS_ criteria read above.
                    objSearch.PS_DOCID = ""
                    objSearch.FROM_DT = ""
                    objSearch.THROUGH_DT = ""
                    objSearch.DAYS = 0
                End If

            Else
                ' Non-type-2 searches ignore every PS_ field, so they are blanked before the query
                ' is built.
                objSearch.CalledFrom = Search.eCalledFrom.FromSavedSearch
                objSearch.PS_DOCID = ""
                objSearch.PS_TEXTINFILE = ""
                objSearch.PS_CRDTCRITERIA = ""
                objSearch.PS_CRDTVALUE = ""
                objSearch.PS_MDDTCRITERIA = ""
                objSearch.PS_MDDTVALUE = ""


                ' SS0005 keeps whatever FROM_DT and THROUGH_DT the Search object already holds.
                ' Every other search takes its range from the stored row.
                If ds.Tables(0).Rows(0)("SSNO") <> "SS0005" Then
                    If IsDBNull(ds.Tables(0).Rows(0)("FROM_DT")) Then
                        objSearch.FROM_DT = ""
                    Else

                        Dim s As String()
                        ' CONVERT style 101 gives mm/dd/yyyy, so s(0) is the month, s(1) the day
                        ' and s(2) the year. Splitting s(2) on a space drops anything after the
                        ' year.
                        s = ds.Tables(0).Rows(0)("FROM_DT").ToString.Split("/"c)
                        Dim frm_dt As New DateTime(CInt(s(2).Split(" "c)(0)), CInt(s(0)), CInt(s(1)))
                        objSearch.FROM_DT = frm_dt
                    End If
                    If IsDBNull(ds.Tables(0).Rows(0)("THROUGH_DT")) Then
                        objSearch.THROUGH_DT = ""
                    Else
                        Dim s As String()
                        s = ds.Tables(0).Rows(0)("THROUGH_DT").ToString.Split("/"c)
                        Dim thrg_dt As New DateTime(CInt(s(2).Split(" "c)(0)), CInt(s(0)), CInt(s(1)))
                        objSearch.THROUGH_DT = thrg_dt
                    End If
                End If
            End If
            ' Nothing from SetSearchQueryFromDB leaves the current view untouched and the method
            ' simply ends.
            Dim dshome As DataSet = objSearch.SetSearchQueryFromDB

            Dim temp_Fsize As String = ""

            If dshome IsNot Nothing Then
                pnlSpaceser.Visible = True
                pnlSaveSearch.Visible = False
                pnlProfileSearch.Visible = False
                blnSearch = True
                If Not dt Is Nothing Then
                    dt.Dispose()
                End If
                ' The profile table is no longer needed; dt is reused for the table returned by
                ' fillSecurity, which receives the filtered result rows.
                dt = fillSecurity()

                For j As Int32 = 0 To dshome.Tables(0).Rows.Count - 1
                    ' Rows with FFID FD99999998 are skipped, and each remaining row is kept only
                    ' if the user holds the LIST right on it.
                    If dshome.Tables(0).Rows(j).Item("FFID") <> "FD99999998" Then
                        If FileFolderRight(dshome.Tables(0).Rows(j).Item("FFID").ToString, modOpenvault.RIGHT.LIST, Nothing) Then
                            Dim rowNew As DataRow = dt.NewRow()
                            rowNew.Item("FFID") = dshome.Tables(0).Rows(j).Item("FFID").ToString
                            rowNew.Item("FNAME") = dshome.Tables(0).Rows(j).Item("FNAME").ToString
                            rowNew.Item("ICONID") = dshome.Tables(0).Rows(j).Item("ICONID").ToString
                            rowNew.Item("FDESC") = dshome.Tables(0).Rows(j).Item("FDESC").ToString
                            rowNew.Item("MDDATE") = dshome.Tables(0).Rows(j).Item("MDDATE").ToString
                            rowNew.Item("SEID") = dshome.Tables(0).Rows(j).Item("SEID").ToString()
                            rowNew.Item("OWNERID") = dshome.Tables(0).Rows(j).Item("OWNERID").ToString()
                            rowNew.Item("FSIZE") = dshome.Tables(0).Rows(j).Item("FSIZE").ToString
                            Dim strpath As String
                            ' IDNAMEPATH is split on ">" and the directory of the second part
                            ' becomes PATH. For example, "x>\A\B\f.txt" gives "\A\B". A value
                            ' without ">" would throw here.
                            strpath = Path.GetDirectoryName(dshome.Tables(0).Rows(j).Item("IDNAMEPATH").ToString().Split(">"c)(1))
                            rowNew.Item("PATH") = strpath
                            dt.Rows.Add(rowNew)
                        End If
                    End If

                Next

                If dshome IsNot Nothing Then
                    dshome.Dispose()
                End If

                objDB.MemoryRefresh()
                OptimizeMemory()
                lvdrfl.Clear()
                lvdrfl.BeginUpdate()
                itemcol.Clear()
                ' Rights are checked again while building the list view, and file entries (FFID
                ' starting "FL") must also pass FilterExtension. Folders ("FD") are never filtered
                ' by extension.
                For i As Int32 = 0 To dt.Rows.Count - 1

                    If FileFolderRight(dt.Rows(i).Item("FFID").ToString, modOpenvault.RIGHT.LIST, Nothing) Then
                        If (dt.Rows(i).Item("FFID").ToString).StartsWith("FL") Then
                            If Not FilterExtension(dt.Rows(i).Item("FNAME").ToString) Then
                                Continue For
                            End If
                        End If

                        'Set the icon, which states the doc-type
                        Dim itemnew As New ListViewItem(dt.Rows(i).Item("FNAME").ToString)
                        itemnew.Tag = dt.Rows(i).Item("FFID").ToString()
                        itemnew.SubItems.Add(dt.Rows(i).Item("FDESC").ToString)
                        If (dt.Rows(i).Item("FFID").ToString).StartsWith("FD") Then
                            temp_Fsize = ""
                            itemnew.ImageIndex = IconArrayMain.IndexOf("AUM" & dt.Rows(i).Item("ICONID"))
                        Else
                            Dim ifsize As Integer
                            ' Assigning the quotient to an Integer rounds it. A 1500-byte file
                            ' gives 1.46, which becomes "1 KB", and a 300-byte file gives 0.29,
                            ' which becomes "0 KB" and is then shown as "1 KB".
                            ifsize = Val(dt.Rows(i).Item("FSIZE")) / 1024
                            temp_Fsize = ifsize.ToString & " KB"
                            If temp_Fsize.Substring(0, 1) = "0" Then
                                temp_Fsize = "1 KB"
                            End If
                            ' DoEvents lets the form repaint while icons are resolved for a long
                            ' result list.
                            Application.DoEvents()
                            itemnew.ImageIndex = GetIconIDX(imgMainList, IO.Path.GetExtension(dt.Rows(i).Item("FNAME").ToString))

                        End If
                        itemnew.ToolTipText = dt.Rows(i).Item("FNAME").ToString

                        ' The sub-items follow a fixed order: description, size, modified date,
                        ' SEID, owner, FFID, then path.
                        itemnew.SubItems.Add(temp_Fsize)
                        itemnew.SubItems.Add(dt.Rows(i).Item("MDDATE").ToString)
                        itemnew.SubItems.Add(dt.Rows(i).Item("SEID").ToString())
                        itemnew.SubItems.Add(dt.Rows(i).Item("OWNERID").ToString())
                        itemnew.SubItems.Add(dt.Rows(i).Item("FFID").ToString)
                        itemnew.SubItems.Add(dt.Rows(i).Item("PATH").ToString)

                        'Add to collection
                        itemcol.Add(itemnew)
                    End If
                Next

                AddListviewColumns()

                'Show the items
                lvdrfl.Items.AddRange(itemcol.ToArray)
                ' Items are added with one AddRange between BeginUpdate and EndUpdate, so the list
                ' redraws once instead of once per item.
                lvdrfl.EndUpdate()

                ' The folder tree is rebuilt after the results are shown, and the focused node
                ' then supplies the text and image for the second entry of the location combo.
                trvDir.ClearNodes()
                FillDocsvauttOnTree()

                btnUp.Enabled = False
                ' RemoveAt(1) requires the combo to already hold at least two entries; the new
                ' entry takes that slot and is then selected.
                imgcmbDir.Properties.Items.RemoveAt(1)
                imgcmbDir.Properties.Items.AddRange(New Object() {New ImageComboBoxItem(trvDir.FocusedNode.GetValue(0), trvDir.FocusedNode.GetValue(0), trvDir.FocusedNode.StateImageIndex)})
                imgcmbDir.SelectedIndex = 1
                ' The file-type handler is called directly with no sender or event arguments.
                lkupFileType_EditValueChanged(Nothing, Nothing)
                Return
            End If


        ElseIf ds.Tables(0).Rows(0)("SHOWCRITERIA") = "Y" And ds.Tables(0).Rows(0)("TYPEOFSEARCH") = "2" Then

            ' Selects the navigation item tagged "SEARCH", so the search section is shown for
            ' editing the saved criteria.
            For i As Integer = 0 To NavBarControl1.Items.Count - 1
                If NavBarControl1.Items(i).Tag = "SEARCH" Then
                    NavBarControl1.SelectedLink = NavBarControl1.Items(i).Links(0)
                    Exit For
                End If
            Next
            ' The current OK caption is kept in strbtnokCaptionPrev before it is changed to
            ' "&Search", so it can be put back later.
            strbtnokCaptionPrev = btnOk.Text
            btnOk.Text = "&Search"
            pnlSpaceser.Visible = False
            pnlProfileSearch.Visible = True
            pnlSaveSearch.Visible = False
            ' The search lookups are filled only when the profile lookup has no data source yet,
            ' so repeat openings skip the reload.
            If lkpProfile.Properties.DataSource Is Nothing Then
                fillSearchData()
            End If

            ' Both the definition table and the profile-condition table go to
            ' SetValuesProfileSearch to pre-fill the panel.
            SetValuesProfileSearch(ds)
        End If


    End Sub

End Class
