' A small fixed-size toolbar control that exports the grid assigned to GrdPrint, with one button
' per format. Every button handler calls GridExport, which can expand master rows first and then
' renders the grid into a landscape printing document. It then either asks for a target file and
' writes CSV, PDF, XLS, XLSX or XML, or, for the report button, opens a print preview.
' ExportFileName supplies both the suggested file name and the XML table name, and GrdPrint must
' be set before any button is clicked.
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraEditors
Imports GalbeRio

Public Class dvListExportas
    ''' <summary>
    ''' The values 1 to 6 pick the branch in GridExport. Report is the only one with no file dialog
    ''' and no extension case.
    ''' </summary>
    Enum ExportType As Short
        CSV = 1
        PDF = 2
        XLS = 3
        XLSX = 4
        XML = 5
        Report = 6
    End Enum

    Private _GrdPrint As DevExpress.XtraGrid.GridControl
    ''' <summary>
    ''' Read by GridExport at the start of each export; when True, every master row is expanded
    ''' before the document is built.
    ''' </summary>
    Private _ExpandAll As Boolean = False
    ''' <summary>
    ''' Base name offered in the save dialog; the extension is appended per format, for example
    ''' "Melranex.pdf".
    ''' </summary>
    Private _ExportFileName As String = "Melranex"

    Public Property ExpandAll() As Boolean
        Get
            Return _ExpandAll
        End Get
        Set(ByVal Value As Boolean)
            _ExpandAll = Value
        End Set
    End Property

    Public Property GrdPrint() As DevExpress.XtraGrid.GridControl
        Get
            Return (_GrdPrint)
        End Get
        Set(ByVal Value As DevExpress.XtraGrid.GridControl)
            _GrdPrint = Value
        End Set
    End Property

    Public Property ExportFileName() As String
        Get
            Return _ExportFileName
        End Get
        Set(ByVal value As String)
            _ExportFileName = value
        End Set
    End Property
    ''' <summary>
    ''' Any resize is undone, so the control always stays 88 by 23 pixels.
    ''' </summary>
    Private Sub dvListExport_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        Me.Height = 23
        Me.Width = 88
    End Sub

    ''' <summary>
    ''' Exceptions of any kind are caught here: they are logged, optionally shown, and the Finally
    ''' block still releases the dialog and printing system.
    ''' </summary>
    Private Sub GridExport(gdPrint As DevExpress.XtraGrid.GridControl, ExportType As ExportType)
        Dim ps As DevExpress.XtraPrinting.PrintingSystem = Nothing
        Dim sf As SaveFileDialog = Nothing
        Try
            ' This cast throws if GrdPrint is Nothing or its main view is not a GridView; the
            ' Catch block below then handles the failure.
            Dim View As DevExpress.XtraGrid.Views.Grid.GridView = CType(gdPrint.MainView, DevExpress.XtraGrid.Views.Grid.GridView)
            Dim sDEFExportFileName As String
            Dim sExportType As String
            Dim sFilter As String
            If ExpandAll Then
                View.BeginUpdate()
                ' Relation index 0 is expanded for each row, and BeginUpdate/EndUpdate keep the
                ' grid from repainting once per row.
                For rowHandle As Integer = 0 To View.RowCount - 1
                    View.SetMasterRowExpandedEx(rowHandle, 0, True)
                Next
                View.EndUpdate()
            End If

            View.OptionsPrint.AutoWidth = True
            ' PrintDetails makes expanded detail views part of the printed document, which is what
            ' gives ExpandAll its effect on the output.
            View.OptionsPrint.PrintDetails = True
            View.AppearancePrint.Row.Options.UseTextOptions = True
            ps = New DevExpress.XtraPrinting.PrintingSystem
            Dim compositelink As New DevExpress.XtraPrinting.PrintableComponentLink()
            ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
            Dim options = New DevExpress.XtraPrinting.CsvExportOptions
            compositelink.Component = gdPrint

            compositelink.Landscape = True
            compositelink.PrintingSystem = ps
            ' Builds the pages once; every file export and the report preview reuse this same
            ' document in ps.
            compositelink.CreateDocument()

            ' PREVIEW
            ps.PreviewFormEx.WindowState = FormWindowState.Normal
            ps.PreviewFormEx.StartPosition = FormStartPosition.CenterScreen
            ' Hides the preview's Open command, so the preview can only show this grid.
            ps.PreviewFormEx.PrintingSystem.SetCommandVisibility(DevExpress.XtraPrinting.PrintingSystemCommand.Open, DevExpress.XtraPrinting.CommandVisibility.None)
            ps.PreviewFormEx.AutoScroll = False
            ps.ShowPrintStatusDialog = False
            ps.ShowMarginsWarning = False
            ps.PreviewFormEx.PrintControl.ShowPageMargins = False

            ' Builds the default name, extension and filter. For example, with ExportFileName
            ' "Melranex" and PDF, the dialog suggests "Melranex.pdf" with filter "PDF
            ' Files|*.pdf". Report matches no case.
            Select Case ExportType
                Case ExportType.CSV
                    sDEFExportFileName = Me.ExportFileName & ".csv"
                    sExportType = "csv"
                    sFilter = "CSV Files|*.csv"
                Case ExportType.PDF
                    sDEFExportFileName = Me.ExportFileName & ".pdf"
                    sExportType = "pdf"
                    sFilter = "PDF Files|*.pdf"
                Case ExportType.XLS
                    sDEFExportFileName = Me.ExportFileName & ".xls"
                    sExportType = "xls"
                    sFilter = "XLS Files|*.xls"
                Case ExportType.XLSX
                    sDEFExportFileName = Me.ExportFileName & ".xlsx"
                    sExportType = "xlsx"
                    sFilter = "XLSX Files|*.xlsx"
                Case ExportType.XML
                    sDEFExportFileName = Me.ExportFileName & ".xml"
                    sExportType = "xml"
                    sFilter = "XML Files|*.xml"
            End Select
            Dim overWrite = False
            sf = New SaveFileDialog()
            sf.DefaultExt = sExportType
            sf.Filter = sFilter
            sf.FileName = sDEFExportFileName

            ' AndAlso short-circuits, so Report never shows the dialog. A cancelled dialog matches
            ' neither branch and skips straight to cleanup.
            If (Not ExportType = ExportType.Report) AndAlso sf.ShowDialog() = DialogResult.OK Then
                Dim sFileName = sf.FileName

                If System.IO.File.Exists(sFileName) Then
                    If XtraMessageBox.Show(String.Format(My.Resources.M1, sFileName), strDVTitleClient, System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = DialogResult.Yes Then
                        overWrite = True
                    Else
                        ' Leaving here still runs the Finally block, so the dialog and printing
                        ' system are disposed.
                        Exit Sub
                    End If
                Else
                    overWrite = True
                End If
                If overWrite Then

                    Select Case ExportType
                        Case ExportType.CSV
                            ps.ExportToCsv(sFileName)
                            Exit Select
                        Case ExportType.PDF
                            ps.ExportToPdf(sFileName)
                            Exit Select
                        Case ExportType.XLS
                            ps.ExportToXls(sFileName)
                            Exit Select
                        Case ExportType.XLSX
                            ps.ExportToXlsx(sFileName)
                            Exit Select
                        Case ExportType.XML
                            Dim dt As New DataTable()

                            ' The data comes from the grid's source rather than the rendered
                            ' document. Any source other than a DataView or DataTable fails the
                            ' cast and lands in the Catch block.
                            If gdPrint.DataSource.GetType.ToString = "System.Data.DataView" Then
                                dt = CType(gdPrint.DataSource, DataView).ToTable().Copy()
                            Else
                                dt = CType(gdPrint.DataSource, DataTable).Copy()
                            End If

                            ' Names are collected first and removed afterwards, because removing
                            ' inside the index loop would shift the remaining columns.
                            Dim SystypeColumns = New ArrayList()
                            For col As Integer = 0 To dt.Columns.Count - 1
                                If dt.Columns.Item(col).DataType.FullName.ToString = "System.Object" Then
                                    SystypeColumns.Add(dt.Columns.Item(col).ColumnName)
                                End If

                            Next

                            If SystypeColumns.Count > 0 Then
                                For counter As Integer = 0 To SystypeColumns.Count - 1
                                    dt.Columns.Remove(SystypeColumns(counter))
                                Next
                            End If


                            ' WriteXml uses the table name as the element name for each row.
                            dt.TableName = ExportFileName

                            dt.WriteXml(sFileName)
                            dt.Dispose()
                            Exit Select
                    End Select


                End If
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                ' Shown after any completed file export.
                XtraMessageBox.Show(My.Resources.M2, strDVTitleClient, System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)

            ElseIf ExportType = ExportType.Report Then
                ps.PreviewFormEx.PrintingSystem.SetCommandVisibility(DevExpress.XtraPrinting.PrintingSystemCommand.ClosePreview, DevExpress.XtraPrinting.CommandVisibility.All)
                ' Show is not modal, so this method returns while the preview stays open on ps.
                ps.PreviewFormEx.Show()
            End If
            sf.Dispose()
            ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
        Catch ex As Exception
            ' Only file-locking messages are shown to the user. Every exception is logged, and the
            ' full text is shown only when show_error is set.
            If ex.Message.StartsWith("The process cannot access") Then
                XtraMessageBox.Show(ex.Message, strGalbeRioTitle)
            End If
            WriteLog(ex.ToString)
            If show_error Then MessageBox.Show(ex.ToString)
        Finally
            If sf IsNot Nothing Then sf.Dispose()
            ' For Report, ps is left alive because the non-modal preview form still uses it.
            If ps IsNot Nothing AndAlso Not ExportType = ExportType.Report Then
                ps.PreviewFormEx.Dispose()
                ps.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Each button handler differs only in the format it passes, and each always exports the grid
    ''' currently held in GrdPrint.
    ''' </summary>
    Private Sub btnCSV_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnCSV.ItemClick
        Call GridExport(Me.GrdPrint, ExportType.CSV)
    End Sub
    Private Sub btnPDF_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPDF.ItemClick
        Call GridExport(Me.GrdPrint, ExportType.PDF)
    End Sub
    Private Sub btnXLS_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnXLS.ItemClick
        Call GridExport(Me.GrdPrint, ExportType.XLS)
    End Sub
    Private Sub btnXLSX_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnXLSX.ItemClick
        Call GridExport(Me.GrdPrint, ExportType.XLSX)
    End Sub
    Private Sub btnXML_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnXML.ItemClick
        Call GridExport(Me.GrdPrint, ExportType.XML)
    End Sub
    Private Sub btnREPORT_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnREPORT.ItemClick
        Call GridExport(Me.GrdPrint, ExportType.Report)
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Expands relation 0 of every master row without exporting. The cast runs before the Try, so a
    ''' missing grid or non-GridView view throws to the caller instead of being logged.
    ''' </summary>
    Public Sub ViewExpandAll()
        Dim ViewGrid As DevExpress.XtraGrid.Views.Grid.GridView = CType(Me.GrdPrint.MainView, DevExpress.XtraGrid.Views.Grid.GridView)
        ViewGrid.BeginUpdate()
        Try

            For rowHandle As Integer = 0 To ViewGrid.RowCount - 1
                ViewGrid.SetMasterRowExpandedEx(rowHandle, 0, True)
            Next

        Catch Ex As Exception
            Call ModMain.WriteLogError(ModMain.LogLocation.Client, Ex)
        Finally
            ' Runs even after an error, so the grid always resumes repainting.
            ViewGrid.EndUpdate()
        End Try
    End Sub
End Class
