' Shows a grid of files in one OCR state, picked by the constructor, and for the not-marked and
' failed states lets the user tick files and commit them. Load sets the caption and calls
' FillGrid, which loads rows from the FILLOCRSUMMARY procedure into dslist. For the two tickable
' states it adds a Boolean column, and a background thread then places a select-all checkbox over
' that column's header. The filter combo, chkALL and chkArr together remember one select-all state
' per filter. btnClose turns the ticked rows into one UPDATE on CONTAINER and adjusts the counters
' on objSerMan.
Imports DBOperation
Imports GalbeRio
Imports System.Linq
Public Class frmOCRSummary
    ''' <summary>
    ''' Values are sent unchanged as the TYPE parameter of FILLOCRSUMMARY when ceOCRPDF is checked,
    ''' so they must match the codes that procedure expects.
    ''' </summary>
    Enum OCRlist
        FileOCRed = 1
        PendingOCRed = 2
        FailedOCRed = 3
        NotMarkedOCR = 4
        TextBaseOCR = 7
    End Enum
    Private valOCRList As OCRlist
    Private dslist As DataSet
    Friend WithEvents chkALL As DevExpress.XtraEditors.CheckEdit
    Public Delegate Sub showCheckSafe()
    Private showChekbox As showCheckSafe
    Private blnCombo As Boolean
    ''' <summary>
    ''' Holds one remembered select-all state for each cbeFilter index 0 to 2, so switching filters
    ''' can restore the header checkbox.
    ''' </summary>
    Private chkArr(2) As Boolean

    ''' <summary>
    ''' The type must be set before Load runs, because Load and FillGrid branch on it.
    ''' </summary>
    Public Sub New(ByVal type As OCRlist)
        valOCRList = type
        InitializeComponent()
    End Sub

    Public Sub frmOCRSummary_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            LoadApplicationIcon(Me)
            Me.Text = GalbeRio.ModMain.strDVTitleServer & " - " & Me.Text

            If valOCRList = OCRlist.FileOCRed Then
                grpCntOCR.Text = My.Resources.frmOCRSum_OCR1
            ElseIf valOCRList = OCRlist.PendingOCRed Then
                grpCntOCR.Text = My.Resources.frmOCRSum_OCR2
            ElseIf valOCRList = OCRlist.FailedOCRed Then
                grpCntOCR.Text = My.Resources.frmOCRSum_OCR3
            ElseIf valOCRList = OCRlist.NotMarkedOCR Then
                grpCntOCR.Text = My.Resources.frmOCRSum_OCR4
            ElseIf valOCRList = OCRlist.TextBaseOCR Then
                grpCntOCR.Text = My.Resources.frmOCRSum_OCR5
            End If
            FillGrid()

            ' The checkbox is placed from a separate thread so its position is read only after
            ' this handler returns; see checkboxThread.
            If valOCRList = OCRlist.NotMarkedOCR Or valOCRList = OCRlist.FailedOCRed Then 'show select all checkbox for failed to pdf type and not marked to ocr
                Dim t As New System.Threading.Thread(AddressOf checkboxThread)
                t.Start()
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try

    End Sub

    Public Sub FillGrid()
        Try
            ' The procedure takes one parameter, TYPE, whose value depends on the form type and on
            ' the ceOCRPDF option of the main screen.
            Dim ALParamName As New ArrayList
            Dim ALParamValue As New ArrayList
            ALParamName.Add("TYPE")
            If objSerMan.ceOCRPDF.Checked Then
                ALParamValue.Add(valOCRList)
            Else
                'when is OCR ON and ZONAL is ON then marked to OCR is empty. So get the NOTMARKED FOR OCR files (those aren't included zonal)
                If valOCRList = OCRlist.NotMarkedOCR Then
                    ALParamValue.Add(6)
                ElseIf valOCRList = OCRlist.PendingOCRed Then
                    'OCR flag will be state 8 when convert to pdf type, the flag will be normal file (0) after finished pdf, so it can't declare in OCRlist
                    ALParamValue.Add(8)
                Else
                    ALParamValue.Add(valOCRList)
                End If
            End If
            ' On failure the catch below logs the error and dslist keeps its earlier value, so
            ' later code that reads the table may fail too.
            dslist = objDB.storeProcedureDataset("FILLOCRSUMMARY", ALParamName, ALParamValue, "OCR")
            ALParamName.Clear()
            ALParamValue.Clear()
            If valOCRList = OCRlist.NotMarkedOCR Or valOCRList = OCRlist.FailedOCRed Then 'show select all checkbox for failed to pdf type and not marked to ocr
                Dim ocr(1) As DataColumn
                ' The new column is empty (DBNull) in every row, so nothing starts ticked;
                ' btnClose treats DBNull as not ticked.
                ocr(0) = New DataColumn("MARK FOR OCR", Type.GetType("System.Boolean"))
                dslist.Tables("OCR").Columns.Add(ocr(0))
                gcOCR.DataSource = dslist.Tables("OCR")
                Dim chk As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit
                ' With this style, null cells show as unchecked rather than indeterminate.
                chk.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked
                gcOCR.RepositoryItems.Add(chk)

                gvOCR.Columns("MARK FOR OCR").ColumnEdit = chk
                gvOCR.Columns("MARK FOR OCR").Caption = " "
                gvOCR.Columns("MARK FOR OCR").Width = 15
                gvOCR.Columns("MARK FOR OCR").VisibleIndex = 0
                If valOCRList = OCRlist.NotMarkedOCR Then
                    gvOCR.Columns("FILEFROM").Caption = My.Resources.Grid_Cap_FileFrom
                    gvOCR.Columns("FILEFROM").Width = 10
                    gvOCR.Columns("FILEFROM").OptionsColumn.AllowEdit = False
                    gvOCR.Columns("FILEFROM").Caption = My.Resources.Grid_Cap_FileType
                    ' FILEFROM is hidden but stays in the table, because the filter strings set by
                    ' cbeFilter match on it.
                    gvOCR.Columns("FILEFROM").Visible = False
                End If
                ' Creating the instance here also wires the WithEvents handler
                ' chkALL_CheckStateChanged, and gives ShowCheckBoxAll a control to place.
                chkALL = New DevExpress.XtraEditors.CheckEdit
                ' Index 0 shows all rows; assigning it can raise cbeFilter_SelectedIndexChanged,
                ' which reads chkALL, so chkALL must already exist.
                cbeFilter.SelectedIndex = 0
                lblIndicator.Visible = True
                lblmsg.Visible = True

                ' Failed files get no IMPORT/SCAN filter, so chkArr(0) is the only slot used for
                ' them.
                If valOCRList = OCRlist.FailedOCRed Then
                    cbeFilter.Visible = False
                    lblFilter.Visible = False
                End If
            Else
                gcOCR.DataSource = dslist.Tables("OCR")
                lblFilter.Visible = False
                cbeFilter.Visible = False
            End If

            ' These columns must be returned by the procedure for every type, or these lines throw
            ' and the catch logs the error.
            gvOCR.Columns("FILEID").Visible = False
            gvOCR.Columns("NAME").Caption = My.Resources.Cap_Name
            gvOCR.Columns("NAME").OptionsColumn.AllowEdit = False
            gvOCR.Columns("SIZE").Caption = My.Resources.Cap_Size
            gvOCR.Columns("SIZE").OptionsColumn.AllowEdit = False
            gvOCR.Columns("LOCATION").Caption = My.Resources.Cap_Location
            gvOCR.Columns("LOCATION").OptionsColumn.AllowEdit = False

            gvOCR.Columns("NAME").Width = 50
            gvOCR.Columns("SIZE").Width = 25
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            If valOCRList = OCRlist.NotMarkedOCR Or valOCRList = OCRlist.FailedOCRed Then
                ' The query is deferred, so each later Count re-reads the table; DBNull cells are
                ' skipped before comparing with True.
                Dim arrFileid = (From r In dslist.Tables("OCR") Where Not IsDBNull(r("MARK FOR OCR")) AndAlso r("MARK FOR OCR") = True Select r("FILEID"))
                Dim strin As String = ""
                For Each s As String In arrFileid
                    ' Each id is quoted with inner quotes doubled and put in front of the list.
                    ' For ids A then B the text becomes 'A', and then 'B','A', and the trailing
                    ' comma is removed below, giving 'B','A'.
                    strin = String.Format("'{0}',{1}", s.Replace("'", "''"), strin)
                Next
                If strin <> "" Then
                    strin = strin.Remove(strin.Length - 1, 1)
                    If valOCRList = OCRlist.NotMarkedOCR Then
                        If objSerMan.ceOCRPDF.Checked Then
                            ' The CASE maps the current flag to the new one: 0 becomes 1, and
                            ' every other value becomes 3 here or 12 in the branch below.
                            objDB.cmdExecuteNonQuery(String.Format("UPDATE CONTAINER SET OCR_FLAG= (SELECT CASE OCR_FLAG WHEN 0 THEN 1	WHEN 2 THEN 3 ELSE 3 END) WHERE FILEID IN ({0})", strin))
                        Else
                            objDB.cmdExecuteNonQuery(String.Format("UPDATE CONTAINER SET OCR_FLAG= (SELECT CASE OCR_FLAG WHEN 0 THEN 1	WHEN 2 THEN 12  ELSE 12 END) WHERE FILEID IN ({0})", strin))
                        End If
                    ElseIf valOCRList = OCRlist.FailedOCRed Then
                        objDB.cmdExecuteNonQuery(String.Format("UPDATE CONTAINER SET OCR_FLAG = 5 WHERE FILEID IN ({0})", strin))
                    End If
                End If
                'update main screen
                If valOCRList = OCRlist.NotMarkedOCR Then
                    ' The counts on the main screen are changed by the number ticked, not re-read
                    ' from the database; with nothing ticked, Count is 0 and the labels stay the
                    ' same.
                    objSerMan.lblNotmarkedOCR.Text = CInt(objSerMan.lblNotmarkedOCR.Text) - arrFileid.Count
                    objSerMan.lblPendingOCR.Text = CInt(objSerMan.lblPendingOCR.Text) + arrFileid.Count
                ElseIf valOCRList = OCRlist.FailedOCRed Then
                    objSerMan.lblFailedOCR.Text = CInt(objSerMan.lblFailedOCR.Text) - arrFileid.Count
                End If
            End If
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub chkALL_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkALL.CheckStateChanged
        Try
            ' blnCombo is True while the filter handler sets CheckState itself, so restoring a
            ' remembered state does not re-mark every row.
            If blnCombo Then Exit Sub
            chkArr(cbeFilter.SelectedIndex) = chkALL.Checked
            ' RowCount and row handles from 0 refer to the rows that pass the active filter, so
            ' only the rows now shown are ticked or cleared.
            Dim intSeq As Integer = CInt(gvOCR.RowCount) - 1
            For iRow As Integer = 0 To intSeq
                gvOCR.SetRowCellValue(iRow, "MARK FOR OCR", chkALL.Checked)
            Next
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Public Sub ShowCheckBoxAll()
        Try
            ' Reads the on-screen bounds of the check column's header, so the grid must already be
            ' laid out.
            Dim rectGrid As Rectangle = CType(gvOCR.GetViewInfo(), DevExpress.XtraGrid.Views.Grid.ViewInfo.GridViewInfo).ColumnsInfo(gvOCR.Columns("MARK FOR OCR")).Bounds
            ' Centres a 20 by 20 box in the header. For a header 24 high, Y moves down by (24 -
            ' 20) / 2 = 2.
            rectGrid.X = rectGrid.X + (rectGrid.Width - 20) / 2
            rectGrid.Y = rectGrid.Y + (rectGrid.Height - 20) / 2
            chkALL.SetBounds(rectGrid.X, rectGrid.Y, 20, 20)
            chkALL.Text = "*"
            chkALL.Properties.NullStyle = DevExpress.XtraEditors.Controls.StyleIndeterminate.Unchecked
            gcOCR.Controls.Add(chkALL)
            chkALL.Show()
            chkALL.BringToFront()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)

        End Try
    End Sub

    ''' <summary>
    ''' Runs on a worker thread: it waits 100 ms, then uses Invoke so that ShowCheckBoxAll touches
    ''' the controls only on the UI thread.
    ''' </summary>
    Public Sub checkboxThread()
        System.Threading.Thread.Sleep(100)
        showChekbox = AddressOf ShowCheckBoxAll
        Me.Invoke(showChekbox)
    End Sub

    Private Sub cbeFilter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbeFilter.SelectedIndexChanged
        Try
            ' Stays True until the Finally block, whatever path is taken, so the CheckState
            ' changes below do not run the mark-all loop.
            blnCombo = True
            Select Case cbeFilter.SelectedIndex
                Case 0
                    ' Clearing the filter shows all rows again; the two other cases keep only rows
                    ' whose FILEFROM is IMPORT or SCAN.
                    gvOCR.ClearColumnsFilter()
                    If chkArr(0) = True Then
                        chkALL.CheckState = CheckState.Checked
                    ElseIf chkArr(0) = False Then
                        chkALL.CheckState = CheckState.Unchecked
                    End If
                Case 1
                    gvOCR.ActiveFilterString = "[FILEFROM] = 'IMPORT'"
                    If chkArr(1) = True Then
                        chkALL.CheckState = CheckState.Checked
                    ElseIf chkArr(1) = False Then
                        chkALL.CheckState = CheckState.Unchecked
                    End If
                Case 2
                    gvOCR.ActiveFilterString = "[FILEFROM] = 'SCAN'"
                    If chkArr(2) = True Then
                        chkALL.CheckState = CheckState.Checked
                    ElseIf chkArr(2) = False Then
                        chkALL.CheckState = CheckState.Unchecked
                    End If
            End Select
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        Finally
            blnCombo = False

        End Try
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            Grid_Print(gcOCR)
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
    Public Sub Grid_Print(ByVal gdPrint As DevExpress.XtraGrid.GridControl)
        Try
            ' The grid layout is saved to memory before printing and restored afterwards, so
            ' best-fit widths apply only to the printout.
            Dim mainView As DevExpress.XtraGrid.Views.Grid.GridView = CType(gdPrint.MainView, DevExpress.XtraGrid.Views.Grid.GridView)
            Dim ms As New System.IO.MemoryStream()
            'Save the layout to the stream 
            mainView.SaveLayoutToStream(ms)
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            mainView.OptionsPrint.AutoWidth = False
            mainView.BestFitColumns()

            Dim printer As DevExpress.XtraPrinting.PrintingSystem = New DevExpress.XtraPrinting.PrintingSystem()
            Dim link As DevExpress.XtraPrinting.PrintableComponentLink = New DevExpress.XtraPrinting.PrintableComponentLink()
            Dim head As DevExpress.XtraPrinting.PageHeaderFooter = link.PageHeaderFooter
            head.Header.Font = New Font("Tahoma", 15, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            head.Header.LineAlignment = DevExpress.XtraPrinting.BrickAlignment.Center
            ' When the filter combo is shown, the header and preview title end with its text in
            ' brackets, so the printout shows which filter was used.
            If cbeFilter.Visible Then
                head.Header.Content.AddRange(New String() {grpCntOCR.Text & "[" & cbeFilter.Text & "]", "", ""})
                printer.PreviewFormEx.Text = GalbeRio.ModMain.strDVTitleServer & " - " & grpCntOCR.Text & "[" & cbeFilter.Text & "]"
            Else
                head.Header.Content.AddRange(New String() {grpCntOCR.Text, "", ""})
                printer.PreviewFormEx.Text = GalbeRio.ModMain.strDVTitleServer & " - " & grpCntOCR.Text
            End If
            head.Footer.Content.AddRange(New String() {GalbeRio.ModMain.strDVTitleServer, "", ""})
            link.Component = gdPrint
            printer.PreviewFormEx.WindowState = FormWindowState.Normal
            printer.PreviewFormEx.Width = printer.PreviewFormEx.Width + 40
            printer.PreviewFormEx.StartPosition = FormStartPosition.CenterScreen
            printer.PreviewFormEx.PrintingSystem.SetCommandVisibility(DevExpress.XtraPrinting.PrintingSystemCommand.SendFax, DevExpress.XtraPrinting.CommandVisibility.None)
            printer.PreviewFormEx.AutoScroll = False
            printer.ShowPrintStatusDialog = False
            printer.ShowMarginsWarning = False
            printer.PageSettings.PaperKind = DevExpress.Drawing.Printing.DXPaperKind.Letter
            printer.PreviewFormEx.PrintControl.ShowPageMargins = False
            ' Pages are Letter landscape with fixed margins and no page-margin guides in the
            ' preview.
            link.Landscape = True
            link.Margins.Top = 75
            link.Margins.Left = 50
            link.Margins.Right = 10
            link.PrintingSystem = printer
            link.CreateDocument()
            link.ShowPreview()
            ' Restores the column widths and options saved before best-fitting.
            mainView.RestoreLayoutFromStream(ms)
            ms.Seek(0, System.IO.SeekOrigin.Begin)

        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            ' Cancel is set before closing, so a caller of ShowDialog can tell this path apart
            ' from the others.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Catch ex As Exception
            WriteLogServer(ex.ToString)
            If Show_Error Then MessageBox.Show(ex.ToString)
        End Try
    End Sub
End Class
