' Handles the scanner form's events. These cover clearing every scanned document, moving between
' documents, saving panel sizes, and copying scan settings into fields. They also apply a
' favourite profile to the selected document's name, description and notes. Clearing resets the
' scan dataset, the gallery, the profile tables, the counters and the buttons; in append mode it
' also sends an IPC message and closes the form. Applying a profile rewrites the FILEDETAILS row,
' then the MASTER row, then the gallery, with blnupdating held for the duration.
Imports System.IO
Imports DVImageViewer.DVViewer
Imports JalraVex.MelranexUserSettings
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes
Imports GalbeRio.ModMain
Imports DevExpress.XtraSplashScreen
Imports System.Threading
Imports System.Drawing
Imports GalbeRio
Imports DevExpress.XtraBars
Imports DBOperation
Imports GdPicture10
Imports ProfileProperty.ProfileProperty
Imports GalbeRio.clsActivity
Imports GalbeRio.clsActivityDetails
Imports GalbeRio.enumActivityType
Imports GalbeRio.enumActivitySubType
Partial Public Class frmgdpict_scanner
	Inherits DevExpress.XtraEditors.XtraForm

	Public Class PostScanData
		Public imgid As Integer
		Public strfilename As String
		Public ipgid As Integer
	End Class

	''' <summary>
	''' Holds one barcode read: its position, its decoded text and the symbology found.
	''' </summary>
	Public Class BarcodeObj
		Public X As Integer
		Public Y As Integer
		Public barcodeValue As String
		''' <summary>
		''' Only the 1D symbology uses the GdPicture enum; the other symbology fields are held as
		''' plain integers.
		''' </summary>
		Public barcodesymb1D As GdPicture10.Barcode1DReaderType
		Public barcodesymbDM As Integer
		Public barcodesymbQR As Integer
		Public barcodesymbMicroQR As Integer
		Public barcodesybPDF417 As Integer
		Public barcodesybPatch As Integer
	End Class
	''' <summary>
	''' Pairs a property id with the value to store for it.
	''' </summary>
	Public Class BarcodeValues
		Public propid As String
		Public propval As String
		Public blnpasson As Boolean
	End Class

	''' <summary>
	''' Runs only after the user answers Yes. It empties the scanned pages, the change log and the
	''' profile tables, reloads the property grid, and returns every scan control to its starting
	''' state.
	''' </summary>
	Private Sub hypClearAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles hypClearAll.Click
		Try
			If XtraMessageBox.Show(Message("A277"), strDVTitleClient, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
				' Thumbnail memory is released before the rows behind the gallery are cleared and
				' the gallery is refilled.
				sylaLin.ReleaseThumnailMemory()
				Me.dsscan.Tables("CHILD").Rows.Clear()
				Me.dsscan.Tables("MASTER").Rows.Clear()
				sylaLin.FillGallery(0, -1, -1)
				dtChanges.Rows.Clear()
				tbtnReset.Enabled = False
				tbtnUndo.Enabled = False
				PropProfSim.dsFl_Prof.Tables("PROPERTIES").Rows.Clear()
				PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Rows.Clear()
				' AcceptChanges commits the cleared state, so neither table carries pending
				' changes afterwards.
				PropProfSim.dsFl_Prof.Tables("PROPERTIES").AcceptChanges()
				PropProfSim.dsFl_Prof.Tables("FILEDETAILS").AcceptChanges()
				blnscanProf = False
				blnuseraddedname = False
				txtSimDesc.Text = ""
				PropProfSim.DyanmicProp = True
				PropProfSim.AutoFillInheritedProps = True
				' When filling is not manual, the grid is reloaded from the profile in
				' strfilling_profile; otherwise lookup data is reloaded for strfolderid.
				If strfilling_manual = False Then
					PropProfSim.getProfilebased_filling(strfilling_profile, False, "")
				Else
					PropProfSim.GetLookupData(strfolderid, False, False)
				End If
				Me.dtChild.Rows.Clear()
				Me.dtMaster.Rows.Clear()
				Enable_DisableAll(1)
				TotalPagecount()
				' The page, document and reverse counters are zeroed before
				' enable_Disable_prevNext, so the navigation buttons are computed from an empty
				' set.
				ipagecnt = 0
				iDocucnt = 0
				ireverse = 0
				bstDoc1.Caption = ""
				enable_Disable_prevNext()
				' Restores the button to its scan state, with Tag "SCAN" marking that state.
				btnScan.Text = My.Resources.Scanner_btnScan_Text1
				btnScan.Tag = "SCAN"
				btnSimImport.Enabled = False
				blndonescanning = False
				btnScan.Enabled = True
				btnSimImport.Enabled = False
				btnImportSel.Enabled = False
				tbtnThumbnail.Checked = True
				enable_disable_Ribbon(0)
				tbstBlbkPg.Visibility = BarItemVisibility.Never
				' In append mode the open viewer document is closed and strfolderid is split into
				' its parent path and last segment. For example, A\B\C gives the message
				' ADUC?A\B?C?SV?SCAN. The form then closes.
				If blnApndFlg Then
					If AxPXV_Control1.Doc IsNot Nothing Then
						AxPXV_Control1.Doc.Close(0)
					End If
					Dim objIPC As New DVImport.clsIPC()
					Dim strParentPath As String = System.IO.Path.GetDirectoryName(strfolderid)
					Dim strParentDtID As String = System.IO.Path.GetFileName(strfolderid)
					objIPC.MessageParse("ADUC?" & strParentPath & "?" & strParentDtID & "?SV?" & "SCAN")
					Dim returnMsg As String = objIPC.ReturnMessageIPC
					Me.Close()
				End If
			End If
		Catch ex As Exception
			WriteLogError(, ex)
		End Try
	End Sub

	''' <summary>
	''' Forces the scan button into the Hot state on every paint, so it draws highlighted wherever
	''' the mouse is. If the sender is not a SimpleButton, the cast yields Nothing and the resulting
	''' exception is logged.
	''' </summary>
	Private Sub btnScan_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles btnScan.Paint
		Try
			Dim button As SimpleButton = TryCast(sender, SimpleButton)
			DirectCast(button.GetButtonViewInfo, DevExpress.XtraEditors.ViewInfo.BaseButtonViewInfo).ButtonInfo.State = DevExpress.Utils.Drawing.ObjectState.Hot
			button.GetButtonViewInfo.UpdateObjectState(System.Windows.Forms.MouseButtons.None, button.Location)
		Catch ex As Exception
			WriteLogError(, ex)
		End Try
	End Sub

	''' <summary>
	''' The four navigation handlers pass True to NextDoc, PrevDoc, FirstDoc and LastDoc; any
	''' exception is logged and not shown.
	''' </summary>
	Private Sub tbtnNextDoc11_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnNextDoc11.ItemClick
		Try
			NextDoc(True)
		Catch ex As Exception
			WriteLogError(, ex)
		End Try
	End Sub

	Private Sub tbtnPrevDoc11_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnPrevDoc11.ItemClick
		Try
			PrevDoc(True)
		Catch ex As Exception
			WriteLogError(, ex)
		End Try
	End Sub

	Private Sub tbtnDocFirst11_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnDocFirst11.ItemClick
		Try
			FirstDoc(True)
		Catch ex As Exception
			WriteLogError(, ex)
		End Try
	End Sub

	Private Sub tbtnlastdoc11_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles tbtnlastdoc11.ItemClick
		Try
			LastDoc(True)
		Catch ex As Exception
			WriteLogError(, ex)
		End Try
	End Sub

	''' <summary>
	''' Serves both splitters. Each panel size is saved to user settings as a "width,height" string,
	''' such as 300,450, and also cached in the form's fields. The automatic profile height is
	''' always reset to 228.
	''' </summary>
	Private Sub SplitterControl1_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles SplitterControl1.SplitterMoved, SplitterControl2.SplitterMoved
		Try
			objUserDefaults.SetTagCodeValue(UserSettings.UserProperty.scan_man_filedet_size, pnlbottom.Size.Width & "," & pnlbottom.Size.Height)
			objUserDefaults.SetTagCodeValue(UserSettings.UserProperty.scan_man_prof_size, grpsimprofile.Size.Width & "," & grpsimprofile.Size.Height)
			objUserDefaults.SetTagCodeValue(UserSettings.UserProperty.scan_man_tree_size, pnltree.Size.Width & "," & pnltree.Size.Height)
			Me.scan_man_tree_ht = pnltree.Size.Height
			Me.scan_man_tree_wd = pnltree.Size.Width
			Me.scan_man_prof_ht = grpsimprofile.Size.Height
			Me.scan_man_prof_wd = grpsimprofile.Size.Width
			Me.scan_man_filedet_ht = pnlbottom.Size.Height
			Me.scan_man_filedet_wd = pnlbottom.Size.Width
			Me.scan_auto_prof_ht = 228
		Catch ex As Exception
			WriteLogError(, ex)
		End Try
	End Sub

	''' <summary>
	''' Each scan-setting combo copies its selected item into a field that is read when scanning.
	''' </summary>
	Private Sub cmbPaperSize_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPaperSize.EditValueChanged
		Try
			strpapersize = cmbPaperSize.SelectedItem
		Catch ex As Exception
			WriteLogError(, ex)
		End Try
	End Sub

	Private Sub cmbQuality_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbQuality.EditValueChanged
		Try
			strdpi = cmbQuality.SelectedItem
		Catch ex As Exception
			WriteLogError(, ex)
		End Try
	End Sub

	Private Sub cmbScanMode_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbScanMode.EditValueChanged
		Try
			strscanmode = cmbScanMode.SelectedItem
		Catch ex As Exception
			WriteLogError(, ex)
		End Try
	End Sub

	''' <summary>
	''' The file format is captured on EnabledChanged, not on a value change, so the field updates
	''' only when the combo's enabled state toggles.
	''' </summary>
	Private Sub cmbFileFormat_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFileFormat.EnabledChanged
		Try
			strfileformat = cmbFileFormat.SelectedItem
		Catch ex As Exception
			WriteLogError(, ex)
		End Try
	End Sub

	''' <summary>
	''' Selected index 0 means the feeder; any other index clears blnfeeder.
	''' </summary>
	Private Sub rdgfeeder_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdgfeeder.SelectedIndexChanged
		Try
			If rdgfeeder.SelectedIndex = 0 Then
				blnfeeder = True
			Else
				blnfeeder = False
			End If
		Catch ex As Exception
			WriteLogError(, ex)
		End Try
	End Sub
	''' <summary>
	''' Ignored until initialisation is done. Moving the left splitter records the panel width. If
	''' the options are not already in the "&gt;&gt;" state, the handler starts Timer1 with blnshow
	''' False and sets both option buttons to the "&gt;&gt;" state.
	''' </summary>
	Private Sub SplitterControlleft_Move(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SplitterControlleft.Move
		Try
			If blnIntializeDone Then
				iScanner_LeftPanel_WD = PanelLeft.Width
				If btnopenoptions.Tag <> ">>" Then
					blnshow = False
					Timer1.Start()
					btnsimopt.Text = ">>"
					btnsimopt.Tag = ">>"
					btnopenoptions.ImageIndex = 44
					btnopenoptions.Tag = ">>"
				End If

			End If
		Catch ex As Exception
			WriteLogError(, ex)
		End Try
	End Sub

	''' <summary>
	''' The profile id comes from row 0 of the favourite table. A profile not allowed in the folder
	''' is rejected with a message, and one missing from the profile lookup's data source is dropped
	''' silently. Only the first selected document is updated.
	''' </summary>
	Private Sub PropProfSim_btnFavProfile_clicked(ByVal dt As DataTable) Handles PropProfSim.btnFavProfile_clicked
		Dim dtProfiles As DataTable
		Dim drProfiles() As DataRow
		Dim dvf As DVImageViewer.DVViewer.DocDetails
		Dim alist As New ArrayList
		Try
			If PropProfSim.IsProfileExistsInFolder(dt.Rows(0)("ProfileID").ToString, "") = False Then
				XtraMessageBox.Show(Message("A511"), strDVTitleClient, MessageBoxButtons.OK, MessageBoxIcon.Information)
				Exit Sub
			End If
			dtProfiles = PropProfSim.lkpProfile.Properties.DataSource
			drProfiles = dtProfiles.Select("PROFILEID='" & dt.Rows(0)("ProfileID").ToString & "'")
			If drProfiles.Length = 0 Then
				Exit Sub
			End If
			PropProfSim.ProfileId = dt.Rows(0)("ProfileID").ToString
			PropProfSim.getGridPropDefault(dt.Rows(0)("ProfileID").ToString)
			PropProfSim.Favorites = dt
			If PropProfSim.ProfileId <> "" Then
				SETLOCKED_FILENAMEDESCNOTE()
				alist = Me.sylaLin.GetSelectedDocInfo
				If (Not alist Is Nothing) AndAlso alist.Count > 0 Then
					dvf = alist(0)
					Dim dr() As DataRow
					If PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLNAME'").Length > 0 Then
						' An empty document name is passed as ♠, and every ♠ is stripped from the
						' mapped results.
						Dim name As String = PropProfSim.SetMappedFileName(dvf.DocId, getExtension(), IIf(dvf.DocName = "", "♠", dvf.DocName), Nothing)
						' The mapped name comes back with the extension, which is cut off by its
						' length. For example, Invoice.pdf with a 4-character extension gives
						' Invoice.
						mrusim_filename.Text = name.Remove((name.Length - getExtension.Length)).Replace("♠", "")
					End If
					If PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLDESC'").Length > 0 Then
						txtSimDesc.Text = PropProfSim.SetMappedFileDesc(dvf.DocId, IIf(dvf.DocName = "", "♠", dvf.DocName), Nothing).Replace("♠", "")
						' A mapped description is cleaned with RemoveUnreadablechrs; an unmapped
						' one keeps the trimmed textbox text.
						strDesciption = RemoveUnreadablechrs(txtSimDesc.Text.Trim)
					Else
						strDesciption = txtSimDesc.Text.Trim
					End If
					If PropProfSim.dtProfPropMap.Select("MAPPEDTO='FLNOTE'").Length > 0 Then
						strNotes = RemoveUnreadablechrs(PropProfSim.SetMappedDocNotes(dvf.DocId, IIf(dvf.DocName = "", "♠", dvf.DocName), Nothing)).Replace("♠", "")
					Else
						strNotes = ""
					End If

					' This flag blocks a nested run while the file details, master row and gallery
					' are being rewritten. It is cleared once this update ends, whether or not it succeeds.
					If Not blnupdating Then
						blnupdating = True
						Try
						SETLOCKED_FILENAMEDESCNOTE()
						Dim strvfpath As String
						' The path is the focused tree node's PATH, or strfolderid when no node is
						' focused or its PATH is "DV".
						If trvLocation.FocusedNode Is Nothing OrElse trvLocation.FocusedNode("PATH") = "DV" Then
							strvfpath = strfolderid
						Else
							strvfpath = trvLocation.FocusedNode("PATH")
						End If
						' Manual filling passes the typed file name, the section and the cleaned
						' textbox description. Otherwise the name and section are empty and
						' strDesciption is used.
						If strfilling_manual = "True" Then
							PropProfSim.setFiledetailsprofiledata(dvf.DocId, mrusim_filename.Text, strvfpath, section, RemoveUnreadablechrs(txtSimDesc.Text.Trim), "", 2, strNotes, -1, "", getExtension, False, False, True)
						Else
							PropProfSim.setFiledetailsprofiledata(dvf.DocId, "", strvfpath, "", strDesciption, "", 2, strNotes, -1, "", getExtension, False, False, True)
						End If
						' Both lookups take row 0 and assume the document has a FILEDETAILS row
						' and a MASTER row. If either is missing, the exception is caught and
						' logged, and blnupdating is cleared.
						dr = PropProfSim.dsFl_Prof.Tables("FILEDETAILS").Select("DOCID='" & dvf.DocId & "'")
						Dim drMaster() As DataRow
						drMaster = dsscan.Tables("MASTER").Select("DOCID='" & dvf.DocId & "'")
						' The name is uppercased before the suffix check. A matching extension is
						' removed before the name is copied to the MASTER row, the gallery entry
						' is renamed, and the gallery is refilled at the current position.
						If dr(0)("NAME").ToString.ToUpper(Cl_En).EndsWith(getExtension) Then
							dr(0)("NAME") = dr(0)("NAME").ToString.Remove((dr(0)("NAME").ToString.Length - getExtension.Length)).Replace("♠", "")
						End If
						drMaster(0)("DOCNAME") = dr(0)("NAME").ToString()
						sylaLin.UpdateDocumentName(drMaster(0)("DOCID"), drMaster(0)("DOCNAME"))
						sylaLin.FillGallery(SelectDocPosition.CurrentPos, dvf.DocId, -1)
						Finally
							blnupdating = False
						End Try
					End If
				End If
			End If
		Catch ex As Exception
			WriteLogError(, ex)
		End Try
	End Sub

	''' <summary>
	''' An empty selection leaves the file name unchanged; either way the list is hidden and focus
	''' returns to the file name.
	''' </summary>
	Private Sub DvFilenameTemplateListing1_ValueSelected(ByVal e As String) Handles DvFilenameTemplateListing1.ValueSelected
		Try
			If e <> "" Then
				mrusim_filename.Text = e
			End If
			DvFilenameTemplateListing1.SendToBack()
			mrusim_filename.Focus()
		Catch ex As Exception
			WriteLogError(, ex)
		End Try
	End Sub

	''' <summary>
	''' Before the list is shown, it receives the current profile id, the property table and the
	''' original file name, so its templates match the active profile.
	''' </summary>
	Private Sub DvFilenameTemplateListing1_DropdownButtonClick(ByVal e As System.EventArgs) Handles DvFilenameTemplateListing1.DropdownButtonClick
		Try
			DvFilenameTemplateListing1.ProfileID = PropProfSim.ProfileId
			DvFilenameTemplateListing1.dtProp = PropProfSim.dtProp
			DvFilenameTemplateListing1.OriginalFileName = PropProfSim.FileName
			DvFilenameTemplateListing1.BringToFront()
		Catch ex As Exception
			WriteLogError(, ex)
		End Try
	End Sub

	''' <summary>
	''' F4 opens the file name template list, but only in the enterprise edition and only while the
	''' file name editor is editable.
	''' </summary>
	Private Sub frmgdpict_scanner_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
		Try
			If blnEnterpriseEdition = False Then
				Exit Sub
			End If
			If CType(mrusim_filename.Properties, DevExpress.XtraEditors.Repository.RepositoryItem).ReadOnly = True Then
				Exit Sub
			End If
			If e.KeyCode = Keys.F4 Then
				DvFilenameTemplateListing1.ShowDropdownPopup()
			End If
		Catch ex As Exception
			WriteLogError(, ex)
		End Try
	End Sub

End Class
