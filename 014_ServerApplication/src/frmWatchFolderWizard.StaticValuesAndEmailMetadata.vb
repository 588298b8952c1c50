' Handles two wizard actions: editing static property values and enabling the email-metadata
' mapping controls. The static-values handler opens an insert-properties dialog and, on OK,
' rebuilds the shared dsProperty table from the dialog's non-empty values. Once any value is
' saved, blnstatic_prpset is set, so later openings seed the dialog with dsProperty. The checkbox
' handler switches the profile lookup, mapping grid and index bar item on or off together. Both
' handlers log exceptions through WriteLogServer and show them only when show_error is set.
Imports System.Deployment
Imports DevExpress.XtraEditors
Imports System.Data.SqlClient

Imports DevExpress.XtraTreeList
Imports System.Management
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.Utils

Imports DevExpress.Utils.Frames
Imports DBOperation
Imports Microsoft.Win32.TaskScheduler
Imports DevExpress.XtraRichEdit
Imports System.ServiceProcess
Imports DevExpress.XtraEditors.ButtonsPanelControl
Imports DevExpress.XtraPrinting.Native.ExportOptionsPropertiesNames
Imports GalbeRio.ModMain
Imports GalbeRio.Constants
Imports GalbeRio
Partial Class frmWatchFolderWizard
    Inherits DevExpress.XtraEditors.XtraForm


#Region "Column Property Settings button Click - Level 2"
    Private Sub HypStaticValues_Click(sender As Object, e As EventArgs) Handles HypStaticValues.Click
        focused_control = Nothing
        Try
            Dim strProfileId As String = ""

            Dim frm_prp As frmInsertProperties_ADV
            ' Before any static value has been saved, the dialog gets only the profile id;
            ' afterwards dsProperty is also passed so earlier values reappear in it.
            If blnstatic_prpset = False Then
                ' strProfileId stays empty when no profile is selected.
                If lkpProfile.EditValue <> "-1" And Not lkpProfile.EditValue Is Nothing Then
                    strProfileId = CType(lkpProfile.EditValue, String)
                End If
                frm_prp = New frmInsertProperties_ADV(strProfileId)
            Else
                If lkpProfile.EditValue <> "-1" And Not lkpProfile.EditValue Is Nothing Then
                    strProfileId = CType(lkpProfile.EditValue, String)
                End If
                frm_prp = New frmInsertProperties_ADV(dsProperty, strProfileId)
            End If
            If frm_prp.ShowDialog() = DialogResult.OK Then
                Dim chgdval As String
                ' The table is rebuilt from scratch on each OK, so a property whose value was
                ' blanked in the dialog is dropped rather than kept.
                dsProperty.Tables(0).Rows.Clear()
                ' Only rows with a non-empty PROPERTYVALUE survive; for example, three properties
                ' valued "A", "" and "B" yield two rows.
                Dim rowc_prop = (From N As DataRow In frm_prp.dtDV_Index Where Not N("PROPERTYVALUE").ToString = "" Select N)
                If rowc_prop.Count > 0 Then
                    For Each rows As DataRow In rowc_prop
                        Dim proid As String = rows("PROPERTYID").ToString
                        chgdval = rows("PROPERTYVALUE").ToString
                        ' Because the table was just cleared, a match here only happens when the
                        ' dialog returns the same PROPERTYID twice; the later value then
                        ' overwrites the earlier row instead of adding a second one.
                        Dim arr_rowset_idx = From M As DataRow In dsProperty.Tables(0) Where M("PROPERTYID") = proid Select M
                        If arr_rowset_idx.Count > 0 Then
                            For Each row_mod As DataRow In arr_rowset_idx
                                row_mod("PROPERTYVALUE") = chgdval
                                blnstatic_prpset = True
                            Next
                            Continue For
                        End If

                        Dim dtrow As DataRow = dsProperty.Tables(0).NewRow
                        dtrow("PROPERTYID") = proid
                        dtrow("PROPERTYVALUE") = chgdval
                        dtrow("DATATYPE") = rows("DATATYPE")
                        dtrow("PROPERTYNAME") = rows("PROPERTYNAME")
                        dsProperty.Tables(0).Rows.Add(dtrow)
                        ' Setting the flag makes the next click reopen the dialog with these saved
                        ' values.
                        blnstatic_prpset = True
                    Next
                End If
            End If
            frm_prp.Dispose()

        Catch exp As Exception
            WriteLogServer(exp.ToString)
            If show_error Then MsgBox(exp.ToString)
        End Try
    End Sub
#End Region

    Private Sub CHKEMAILMETADATA_CheckedChanged(sender As Object, e As EventArgs) Handles CHKEMAILMETADATA.CheckedChanged
        Try
            ' The three controls are enabled or disabled as one group, mirroring the checkbox
            ' state.
            If CHKEMAILMETADATA.Checked Then
                lkpProfile.Enabled = True
                gdIndexMapped.Enabled = True
                BarSubIndex.Enabled = True
            Else
                lkpProfile.Enabled = False
                gdIndexMapped.Enabled = False
                BarSubIndex.Enabled = False
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If show_error Then MsgBox(ex.ToString)
        End Try
    End Sub
End Class
