Imports System.Data.SqlClient
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraCharts
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrintingLinks


Partial Public Class frmServer
    Inherits DevExpress.XtraEditors.XtraForm

    ''' <summary>The view of the grid being printed by Grid_Print.</summary>
    Private dv As DevExpress.XtraGrid.Views.Grid.GridView

    ''' <summary>
    ''' Builds a print preview for the grid, styled by the report kind named at the start of
    ''' strHeaderCaption. Statistics kinds add a pie chart and a bar chart bound to the same data as
    ''' the grid. SubTitle is used only by the two "new files added" reports. Errors are logged and
    ''' not raised to the caller.
    ''' </summary>
    Public Sub Grid_Print(ByVal gdPrint As DevExpress.XtraGrid.GridControl, ByVal strHeaderCaption As String, Optional ByVal SubTitle As String = "")
        Try
            dv = gdPrint.MainView
            ' The grid layout is saved here and restored after the preview is built. Everything
            ' the branches below change on the shared view (widths, row heights, wrapping, auto
            ' width) is meant only for printing.
            Dim ms As New System.IO.MemoryStream
            ' Save GridView  layout
            dv.SaveLayoutToStream(ms)
            ' Rewinds to the start of the stream so that RestoreLayoutFromStream at the end reads
            ' the layout from its first byte.
            ms.Seek(0, System.IO.SeekOrigin.Begin)
            ' Change GridView for print
            dv.AppearancePrint.HeaderPanel.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            dv.Appearance.HeaderPanel.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap

            dv.Appearance.FooterPanel.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
            ' The grid footer is shown so that column totals print under the grid.
            dv.OptionsView.ShowFooter = True

            Dim ps As New PrintingSystem
            Dim pl As New PrintableComponentLink
            Dim Chart As DevExpress.XtraCharts.ChartControl = New DevExpress.XtraCharts.ChartControl()
            ' The pie series goes on the form's PieChart. The bar series goes on a chart created
            ' just for this call.
            Dim Series1 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series("A Pie Series", DevExpress.XtraCharts.ViewType.Pie)
            Dim Series2 As DevExpress.XtraCharts.Series = New DevExpress.XtraCharts.Series("A Bar Series", DevExpress.XtraCharts.ViewType.SideBySideStackedBar)

            ' These two links are used only by the statistics reports that add charts.
            Dim pcCharts As New PrintableComponentLink
            Dim pcChart2 As New PrintableComponentLink
            Dim compositeLink As New CompositeLink
            Dim ChartTitle1 As New DevExpress.XtraCharts.ChartTitle()
            Dim ChartTitle2 As New DevExpress.XtraCharts.ChartTitle()
            ' The header and footer belong to the composite link, so they apply to every page of
            ' the combined document: grid pages and chart pages alike.
            Dim pageHF As PageHeaderFooter = compositeLink.PageHeaderFooter
            ' Landscape is the default for grid-only reports. The chart reports switch to portrait
            ' in their own branch.
            pl.Landscape = True
            ' PieChart is a control on the form and is reused across calls. Its series and titles
            ' are cleared here so an earlier report's data does not stay on the chart beside the
            ' new one.
            PieChart.Series.Clear()
            PieChart.Titles.Clear()
            PieChart.Series.Add(Series1)
            Chart.Series.Add(Series2)
            ' Turns off auto width so the explicit column widths set below take effect. Without
            ' this, the columns would be stretched or shrunk to the page width.
            dv.OptionsPrint.AutoWidth = False
            ' The report kind is chosen by matching the start of the caption, so a caption may
            ' carry extra text after the known prefix. The branches are tested in order and the
            ' first match wins. A new kind whose prefix begins with an existing one must go before
            ' it.
            If strHeaderCaption.StartsWith(My.Resources.Resources.NewFilesAddedbyCabinet) Then
                ' The fixed indexes need the grid to have at least three columns. A shorter grid
                ' throws here, and the Catch skips the layout restore.
                dv.Columns(1).Width = 250
                dv.Columns(2).Width = 250
                dv.RowHeight = 20
                dv.Columns(2).AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                ' Auto height lets rows whose column 2 text wraps grow past the 20-pixel base
                ' height. Without it, wrapped text would be clipped.
                dv.OptionsView.RowAutoHeight = True
                ' Footer items fill the left, centre and right areas in the order they are added:
                ' footer text first, then the page counter, then the date.
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                pageHF.Header.Font = New Font("Tahoma", 15, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center
                Dim sHeader As String
                ' vbCrLf puts the subtitle on a second header line.
                sHeader = strHeaderCaption & vbCrLf & SubTitle
                ' The title goes in the middle of the three header areas. The empty strings keep
                ' the left and right areas blank.
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                CType(ps.PreviewFormEx, DevExpress.XtraEditors.XtraForm).Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                ' The page counter placeholder is filled in on each page when the document is
                ' built.
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                ' Date.Now is turned into text when it is added, so the footer shows when the
                ' report was built, not when it was printed.
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                CType(ps.PreviewFormEx, Form).WindowState = FormWindowState.Normal
                CType(ps.PreviewFormEx, Form).StartPosition = FormStartPosition.CenterScreen
                ' Hides the Print Direct command, so printing from the preview always goes through
                ' the print dialog.
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                CType(ps.PreviewFormEx, Form).AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintControl.ShowPageMargins = False
                ' After an export, the user is asked whether to open the exported file. Export
                ' options are not shown beforehand.
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                ' The printing system is assigned before CreateDocument, so the preview opens in
                ' the form configured above.
                compositeLink.PrintingSystem = ps
                ' The grid is the only link in this report, so the document holds just the grid
                ' pages.
                compositeLink.Links.Insert(0, pl)
                ' The document is built here from the grid's current print layout. This happens
                ' before the layout is restored at the end of the method.
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()


            ElseIf strHeaderCaption.StartsWith(My.Resources.Resources.NewFilesaddedbyUser) Then
                dv.Columns(1).Width = 250
                dv.Columns(2).Width = 250
                dv.RowHeight = 20
                dv.Columns(2).AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                dv.OptionsView.RowAutoHeight = True
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                pageHF.Header.Font = New Font("Tahoma", 15, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))

                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center
                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & SubTitle
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                CType(ps.PreviewFormEx, DevExpress.XtraEditors.XtraForm).Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                CType(ps.PreviewFormEx, Form).WindowState = FormWindowState.Normal
                CType(ps.PreviewFormEx, Form).StartPosition = FormStartPosition.CenterScreen
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                CType(ps.PreviewFormEx, Form).AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                compositeLink.Links.Insert(0, pl)
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()
            ElseIf strHeaderCaption.StartsWith(My.Resources.Resources.TotalFilesbyProfile) Then
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                pageHF.Header.Font = New Font("Tahoma", 18, FontStyle.Underline, GraphicsUnit.Point, CType(50, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 10, FontStyle.Regular, GraphicsUnit.Point, CType(50, Byte))

                ' The chart reports print in portrait instead of the landscape default set above.
                ' This leaves room for the grid and two charts one after another.
                pl.Landscape = False
                dv.Columns(2).Width = 260
                ' Both chart series read the grid's own data source, so the charts show the same
                ' rows as the printed grid.
                Series1.DataSource = gdPrint.DataSource
                Series2.DataSource = gdPrint.DataSource
                Series1.ArgumentScaleType = ScaleType.Qualitative
                ' The argument and value members must name fields in the grid's data source. Here
                ' the profile name gives the slice or bar, and Column2 gives its count.
                Series1.ArgumentDataMember = "PROFILENAME"
                Series1.ValueScaleType = ScaleType.Numerical
                Series1.ValueDataMembers.AddRange(New String() {"Column2"})
                Series1.Label.PointOptions.PointView = PointView.Values
                ChartTitle1.Text = My.Resources.Resources.TotalFilesbyProfile
                PieChart.Titles.Add(ChartTitle1)
                PieChart.ToolTipEnabled = DevExpress.Utils.DefaultBoolean.True
                Series1.ToolTipSeriesPattern = 0
                Series1.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
                Series1.Label.ResolveOverlappingMode = ResolveOverlappingMode.Default
                Series1.Label.PointOptions.PointView = PointView.Values
                PieChart.Legend.Visible = False
                PieChart.Dock = DockStyle.Fill

                ' The width and height are set after Dock, which fixes the chart at 600 by 800 for
                ' printing.
                PieChart.Width = 600
                PieChart.Height = 800

                Series2.ArgumentScaleType = ScaleType.Qualitative

                Series2.ArgumentDataMember = "PROFILENAME"
                Series2.ValueScaleType = ScaleType.Numerical
                Series2.ValueDataMembers.AddRange(New String() {"Column2"})
                Series2.Label.PointOptions.PointView = PointView.Values
                ChartTitle2.Text = My.Resources.Resources.TotalFilesbyProfile
                Chart.Titles.Add(ChartTitle2)
                Series2.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
                ' The cast to XYDiagram relies on the bar series having already been added to
                ' Chart earlier in this method. Rotated turns the bars horizontal so long argument
                ' names read along the axis.
                CType(Chart.Diagram, DevExpress.XtraCharts.XYDiagram).Rotated = True
                Chart.Legend.Visible = False
                Chart.Dock = DockStyle.Fill

                Chart.Width = 600
                Chart.Height = 800

                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center


                Dim sHeader As String
                ' The single space keeps a second header line, so this header has the same
                ' two-line height as the reports that print a subtitle.
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                CType(ps.PreviewFormEx, DevExpress.XtraEditors.XtraForm).Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                CType(ps.PreviewFormEx, Form).WindowState = FormWindowState.Normal
                CType(ps.PreviewFormEx, Form).StartPosition = FormStartPosition.CenterScreen
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                CType(ps.PreviewFormEx, Form).AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                pcCharts.Margins.Right = 1000
                ' The link order sets the document order: grid first, then the pie chart, then the
                ' bar chart.
                compositeLink.Links.Insert(0, pl)
                pcCharts.Component = PieChart
                compositeLink.Links.Insert(1, pcCharts)
                pcChart2.Component = Chart
                ' The bar chart's top margin is taken from the grid link's bottom margin plus 20,
                ' so the two stay a fixed distance apart. For example, a grid bottom margin of 100
                ' gives a top margin of 120.
                pcChart2.Margins.Top = pl.Margins.Bottom + 20
                compositeLink.Links.Insert(2, pcChart2)
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()


            ElseIf strHeaderCaption.StartsWith(lblExtReport.Text) Then


                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                pageHF.Header.Font = New Font("Tahoma", 18, FontStyle.Underline, GraphicsUnit.Point, CType(50, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 10, FontStyle.Regular, GraphicsUnit.Point, CType(50, Byte))

                pl.Landscape = False
                dv.Columns(2).Width = 260
                Series1.DataSource = gdPrint.DataSource
                Series2.DataSource = gdPrint.DataSource
                Series1.ArgumentScaleType = ScaleType.Qualitative
                Series1.ArgumentDataMember = "DOCUMENTEXTENSION"
                Series1.ValueScaleType = ScaleType.Numerical
                Series1.ValueDataMembers.AddRange(New String() {"Column2"})
                Series1.Label.PointOptions.PointView = PointView.Values
                ChartTitle1.Text = My.Resources.messages.EXTCHARTTITLE
                PieChart.Titles.Add(ChartTitle1)
                PieChart.ToolTipEnabled = DevExpress.Utils.DefaultBoolean.True
                Series1.ToolTipSeriesPattern = 0
                Series1.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
                Series1.Label.ResolveOverlappingMode = ResolveOverlappingMode.Default
                Series1.Label.PointOptions.PointView = PointView.Values
                PieChart.Legend.Visible = False
                PieChart.Dock = DockStyle.Fill

                PieChart.Width = 600
                PieChart.Height = 800

                Series2.ArgumentScaleType = ScaleType.Qualitative

                Series2.ArgumentDataMember = "DOCUMENTEXTENSION"
                Series2.ValueScaleType = ScaleType.Numerical
                Series2.ValueDataMembers.AddRange(New String() {"Column2"})
                Series2.Label.PointOptions.PointView = PointView.Values
                ChartTitle2.Text = My.Resources.messages.EXTCHARTTITLE
                Chart.Titles.Add(ChartTitle2)
                Series2.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
                CType(Chart.Diagram, DevExpress.XtraCharts.XYDiagram).Rotated = True
                Chart.Legend.Visible = False
                Chart.Dock = DockStyle.Fill

                Chart.Width = 600
                Chart.Height = 800

                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center


                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                CType(ps.PreviewFormEx, DevExpress.XtraEditors.XtraForm).Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                CType(ps.PreviewFormEx, Form).WindowState = FormWindowState.Normal
                CType(ps.PreviewFormEx, Form).StartPosition = FormStartPosition.CenterScreen
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                CType(ps.PreviewFormEx, Form).AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                pcCharts.Margins.Right = 1000
                compositeLink.Links.Insert(0, pl)
                pcCharts.Component = PieChart
                compositeLink.Links.Insert(1, pcCharts)
                pcChart2.Component = Chart
                pcChart2.Margins.Top = pl.Margins.Bottom + 20
                compositeLink.Links.Insert(2, pcChart2)
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()

            ElseIf strHeaderCaption.StartsWith(lblCabinetReport.Text) Then

                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                dv.Columns(1).Width = 250
                dv.RowHeight = 30
                dv.Columns(2).Width = 130
                pageHF.Header.Font = New Font("Tahoma", 18, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                pl.Landscape = False
                Series1.DataSource = gdPrint.DataSource
                Series2.DataSource = gdPrint.DataSource
                Series1.ArgumentScaleType = ScaleType.Qualitative

                Series1.ArgumentDataMember = "FOLDERNAME"
                Series1.ValueScaleType = ScaleType.Numerical
                Series1.ValueDataMembers.AddRange(New String() {"Column2"})
                Series1.Label.PointOptions.PointView = PointView.Values
                ChartTitle1.Text = My.Resources.messages.CABCHARTTITLE
                PieChart.Titles.Add(ChartTitle1)
                Series1.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
                Series1.Label.ResolveOverlappingMode = ResolveOverlappingMode.Default
                Series1.Label.PointOptions.PointView = PointView.Values
                ' This later setting overrides the Values view set just above. Pie labels show the
                ' folder name along with the value, since the legend is hidden.
                Series1.Label.PointOptions.PointView = PointView.ArgumentAndValues
                PieChart.Legend.Visible = False

                PieChart.Dock = DockStyle.Fill
                PieChart.Width = 600
                PieChart.Height = 800

                Series2.ArgumentScaleType = ScaleType.Qualitative

                Series2.ArgumentDataMember = "FOLDERNAME"
                Series2.ValueScaleType = ScaleType.Numerical
                Series2.ValueDataMembers.AddRange(New String() {"Column2"})
                Series2.Label.PointOptions.PointView = PointView.Values
                Series2.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
                ChartTitle2.Text = My.Resources.messages.CABCHARTTITLE
                Chart.Titles.Add(ChartTitle2)
                CType(Chart.Diagram, DevExpress.XtraCharts.XYDiagram).Rotated = True
                Chart.Legend.Visible = False

                Chart.Dock = DockStyle.Fill
                Chart.Width = 600
                Chart.Height = 800

                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center


                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                CType(ps.PreviewFormEx, DevExpress.XtraEditors.XtraForm).Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                CType(ps.PreviewFormEx, Form).WindowState = FormWindowState.Normal
                CType(ps.PreviewFormEx, Form).StartPosition = FormStartPosition.CenterScreen
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                CType(ps.PreviewFormEx, Form).AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                pcCharts.Margins.Right = 1000
                compositeLink.Links.Insert(0, pl)
                pcCharts.Component = PieChart
                compositeLink.Links.Insert(1, pcCharts)
                pcChart2.Component = Chart
                pcChart2.Margins.Top = pl.Margins.Bottom + 20
                compositeLink.Links.Insert(2, pcChart2)
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()


            ElseIf strHeaderCaption.StartsWith(lblOCRSummary.Text) Then
                dv.RowHeight = 30
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)

                pageHF.Header.Font = New Font("Tahoma", 18, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                pl.Landscape = False
                dv.Columns(2).Width = 130
                Series1.DataSource = gdPrint.DataSource
                Series2.DataSource = gdPrint.DataSource
                Series1.ArgumentScaleType = ScaleType.Qualitative

                ' The OCR summary uses Column2 as the category and Column3 as the value, unlike
                ' the other chart reports, which use Column2 as the value.
                Series1.ArgumentDataMember = "Column2"
                Series1.ValueScaleType = ScaleType.Numerical
                Series1.ValueDataMembers.AddRange(New String() {"Column3"})
                Series1.Label.PointOptions.PointView = PointView.Values
                ChartTitle1.Text = My.Resources.messages.OCRCHARTTITLE
                PieChart.Titles.Add(ChartTitle1)
                Series1.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
                Series1.Label.ResolveOverlappingMode = ResolveOverlappingMode.Default
                Series1.Label.PointOptions.PointView = PointView.Values
                Series1.Label.PointOptions.PointView = PointView.ArgumentAndValues
                PieChart.Legend.Visible = False

                PieChart.Dock = DockStyle.Fill
                PieChart.Width = 600
                PieChart.Height = 800

                Series2.ArgumentScaleType = ScaleType.Qualitative

                Series2.ArgumentDataMember = "Column2"
                Series2.ValueScaleType = ScaleType.Numerical
                Series2.ValueDataMembers.AddRange(New String() {"Column3"})
                Series2.Label.PointOptions.PointView = PointView.Values
                Series2.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
                CType(Chart.Diagram, DevExpress.XtraCharts.XYDiagram).Rotated = True
                ChartTitle2.Text = My.Resources.messages.OCRCHARTTITLE
                Chart.Titles.Add(ChartTitle2)

                Chart.Legend.Visible = False
                Chart.Dock = DockStyle.Fill
                Chart.Width = 600
                Chart.Height = 800

                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center


                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                CType(ps.PreviewFormEx, DevExpress.XtraEditors.XtraForm).Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                CType(ps.PreviewFormEx, Form).WindowState = FormWindowState.Normal
                CType(ps.PreviewFormEx, Form).StartPosition = FormStartPosition.CenterScreen
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                CType(ps.PreviewFormEx, Form).AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                pcCharts.Margins.Right = 1000
                compositeLink.Links.Insert(0, pl)
                pcCharts.Component = PieChart
                compositeLink.Links.Insert(1, pcCharts)
                pcChart2.Component = Chart
                pcChart2.Margins.Top = pl.Margins.Bottom + 20
                compositeLink.Links.Insert(2, pcChart2)
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()

            ElseIf strHeaderCaption.StartsWith(lblOwnWiseReport.Text) Then
                dv.RowHeight = 40
                ' This report uses the Report_Footer resource, as the fallback branch does. The
                ' other branches use ReportFooter.
                pageHF.Footer.Content.Add(My.Resources.Resources.Report_Footer)

                pageHF.Header.Font = New Font("Tahoma", 18, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                dv.Columns(2).Width = 130
                pl.Landscape = False
                Series1.DataSource = gdPrint.DataSource
                Series2.DataSource = gdPrint.DataSource
                Series1.ArgumentScaleType = ScaleType.Qualitative

                Series1.ArgumentDataMember = "USERNAME"
                Series1.ValueScaleType = ScaleType.Numerical
                Series1.ValueDataMembers.AddRange(New String() {"Column2"})
                Series1.Label.PointOptions.PointView = PointView.Values
                ChartTitle1.Text = My.Resources.messages.OWNCHARTTITLE
                PieChart.Titles.Add(ChartTitle1)
                Series1.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
                Series1.Label.ResolveOverlappingMode = ResolveOverlappingMode.Default
                Series1.Label.PointOptions.PointView = PointView.Values
                Series1.Label.PointOptions.PointView = PointView.ArgumentAndValues
                PieChart.Legend.Visible = False

                PieChart.Dock = DockStyle.Fill
                PieChart.Width = 600
                PieChart.Height = 800

                Series2.ArgumentScaleType = ScaleType.Qualitative

                Series2.ArgumentDataMember = "USERNAME"
                Series2.ValueScaleType = ScaleType.Numerical
                Series2.ValueDataMembers.AddRange(New String() {"Column2"})
                Series2.Label.PointOptions.PointView = PointView.Values
                Series2.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
                CType(Chart.Diagram, DevExpress.XtraCharts.XYDiagram).Rotated = True
                Chart.Legend.Visible = False
                ChartTitle2.Text = My.Resources.messages.OWNCHARTTITLE
                Chart.Titles.Add(ChartTitle2)
                Chart.Dock = DockStyle.Fill
                Chart.Width = 600
                Chart.Height = 800

                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center


                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                CType(ps.PreviewFormEx, DevExpress.XtraEditors.XtraForm).Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                CType(ps.PreviewFormEx, Form).WindowState = FormWindowState.Normal
                CType(ps.PreviewFormEx, Form).StartPosition = FormStartPosition.CenterScreen
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                CType(ps.PreviewFormEx, Form).AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                pcCharts.Margins.Right = 1000
                compositeLink.Links.Insert(0, pl)
                pcCharts.Component = PieChart
                compositeLink.Links.Insert(1, pcCharts)
                pcChart2.Component = Chart
                pcChart2.Margins.Top = pl.Margins.Bottom + 20
                compositeLink.Links.Insert(2, pcChart2)
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()


            ElseIf strHeaderCaption.StartsWith(lblCheckedoutByUserReport.Text) Then
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                dv.RowHeight = 30
                pageHF.Header.Font = New Font("Tahoma", 18, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                pl.Landscape = False
                dv.OptionsView.ShowFooter = True
                dv.Columns(2).Width = 130
                Series1.DataSource = gdPrint.DataSource
                Series2.DataSource = gdPrint.DataSource
                Series1.ArgumentScaleType = ScaleType.Qualitative

                Series1.ArgumentDataMember = "USERNAME"
                Series1.ValueScaleType = ScaleType.Numerical
                Series1.ValueDataMembers.AddRange(New String() {"Column2"})
                Series1.Label.PointOptions.PointView = PointView.Values
                ChartTitle1.Text = My.Resources.messages.COUTCHARTTITLE
                PieChart.Titles.Add(ChartTitle1)
                Series1.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
                Series1.Label.ResolveOverlappingMode = ResolveOverlappingMode.Default
                Series1.Label.PointOptions.PointView = PointView.Values
                Series1.Label.PointOptions.PointView = PointView.ArgumentAndValues
                CType(Chart.Diagram, DevExpress.XtraCharts.XYDiagram).Rotated = True
                PieChart.Legend.Visible = False

                PieChart.Dock = DockStyle.Fill
                PieChart.Width = 600
                PieChart.Height = 800

                Series2.ArgumentScaleType = ScaleType.Qualitative

                Series2.ArgumentDataMember = "USERNAME"
                Series2.ValueScaleType = ScaleType.Numerical
                Series2.ValueDataMembers.AddRange(New String() {"Column2"})
                Series2.Label.PointOptions.PointView = PointView.Values
                Series2.Label.PointOptions.ValueNumericOptions.Format = NumericFormat.Percent
                Chart.Legend.Visible = False
                ChartTitle2.Text = My.Resources.messages.COUTCHARTTITLE
                Chart.Titles.Add(ChartTitle2)
                Chart.Dock = DockStyle.Fill

                Chart.Width = 600
                Chart.Height = 800

                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center


                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                CType(ps.PreviewFormEx, DevExpress.XtraEditors.XtraForm).Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                CType(ps.PreviewFormEx, Form).WindowState = FormWindowState.Normal
                CType(ps.PreviewFormEx, Form).StartPosition = FormStartPosition.CenterScreen
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                CType(ps.PreviewFormEx, Form).AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                ' This is the only branch that sends a page-orientation command through the
                ' printing system. It runs after the system is assigned and before the links are
                ' inserted and the document is built.
                compositeLink.PrintingSystem.ExecCommand(DevExpress.XtraPrinting.PrintingSystemCommand.PageLandscape, New Object() {1})

                pcCharts.Margins.Right = 1000
                compositeLink.Links.Insert(0, pl)
                pcCharts.Component = PieChart
                compositeLink.Links.Insert(1, pcCharts)
                pcChart2.Component = Chart
                pcChart2.Margins.Top = pl.Margins.Bottom + 20
                compositeLink.Links.Insert(2, pcChart2)
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()


            ElseIf strHeaderCaption.StartsWith(lblCheckoutFileList.Text) Then
                dv.Columns(1).Width = 250
                dv.Columns(2).Width = 250
                dv.RowHeight = 20
                dv.Columns(2).AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                dv.OptionsView.RowAutoHeight = True
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                pageHF.Header.Font = New Font("Tahoma", 15, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center
                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                CType(ps.PreviewFormEx, DevExpress.XtraEditors.XtraForm).Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                CType(ps.PreviewFormEx, Form).WindowState = FormWindowState.Normal
                CType(ps.PreviewFormEx, Form).StartPosition = FormStartPosition.CenterScreen
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                CType(ps.PreviewFormEx, Form).AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                compositeLink.Links.Insert(0, pl)
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()

            ElseIf strHeaderCaption.StartsWith(lblOwnerwiseReport.Text) Then
                ' Column 2 is given 350 pixels and wraps, because this report's second column
                ' holds longer text than the other list reports.
                dv.Columns(1).Width = 250
                dv.Columns(2).Width = 350
                dv.RowHeight = 20
                dv.Columns(2).AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                dv.OptionsView.RowAutoHeight = True
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                pageHF.Header.Font = New Font("Tahoma", 15, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center
                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                CType(ps.PreviewFormEx, DevExpress.XtraEditors.XtraForm).Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                CType(ps.PreviewFormEx, Form).WindowState = FormWindowState.Normal
                CType(ps.PreviewFormEx, Form).StartPosition = FormStartPosition.CenterScreen
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                CType(ps.PreviewFormEx, Form).AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                compositeLink.Links.Insert(0, pl)
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()

            ElseIf strHeaderCaption.StartsWith(lblAssignProfile.Text) Then
                ' Both columns are kept narrow at 130 pixels, and column 2 wraps to fit longer
                ' values.
                dv.Columns(1).Width = 130
                dv.Columns(2).Width = 130
                dv.RowHeight = 20
                dv.Columns(2).AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                dv.OptionsView.RowAutoHeight = True
                pageHF.Header.Font = New Font("Tahoma", 15, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center
                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                CType(ps.PreviewFormEx, DevExpress.XtraEditors.XtraForm).Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                CType(ps.PreviewFormEx, Form).WindowState = FormWindowState.Normal
                CType(ps.PreviewFormEx, Form).StartPosition = FormStartPosition.CenterScreen
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                CType(ps.PreviewFormEx, Form).AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                compositeLink.Links.Insert(0, pl)
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()

            ElseIf strHeaderCaption.StartsWith(lblVersions.Text) Then
                ' This report sets widths on columns 0 through 3, so the grid must have at least
                ' four columns.
                dv.Columns(0).Width = 60
                dv.Columns(1).Width = 250
                dv.Columns(2).Width = 250
                dv.Columns(3).Width = 60
                dv.Columns(1).AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                dv.OptionsView.RowAutoHeight = True
                pageHF.Header.Font = New Font("Tahoma", 15, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center
                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                CType(ps.PreviewFormEx, DevExpress.XtraEditors.XtraForm).Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                CType(ps.PreviewFormEx, Form).WindowState = FormWindowState.Normal
                CType(ps.PreviewFormEx, Form).StartPosition = FormStartPosition.CenterScreen
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                CType(ps.PreviewFormEx, Form).AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                compositeLink.Links.Insert(0, pl)
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()

            ElseIf strHeaderCaption.StartsWith(lblGrpUserListing.Text) Then
                ' Widths are set on columns 1 through 3, so this grid also needs at least four
                ' columns.
                dv.Columns(1).Width = 150
                dv.Columns(2).Width = 200
                dv.Columns(3).Width = 270
                dv.RowHeight = 20
                dv.Columns(3).AppearanceCell.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
                dv.OptionsView.RowAutoHeight = True
                pageHF.Footer.Content.Add(My.Resources.Resources.ReportFooter)
                pageHF.Header.Font = New Font("Tahoma", 15, FontStyle.Underline, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Footer.Font = New Font("Tahoma", 12, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                pageHF.Header.Content.Clear()
                pageHF.Header.LineAlignment = BrickAlignment.Center
                Dim sHeader As String
                sHeader = strHeaderCaption & vbCrLf & " "
                pageHF.Header.Content.AddRange(New String() {"", sHeader, ""})
                CType(ps.PreviewFormEx, DevExpress.XtraEditors.XtraForm).Text = GalbeRio.ModMain.strDVTitleServer & " - " & strHeaderCaption
                pageHF.Footer.Content.Add("[Page # of Pages #]")
                pageHF.Footer.Content.Add(Date.Now)

                pl.Component = gdPrint
                CType(ps.PreviewFormEx, Form).WindowState = FormWindowState.Normal
                CType(ps.PreviewFormEx, Form).StartPosition = FormStartPosition.CenterScreen
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintingSystem.SetCommandVisibility(PrintingSystemCommand.PrintDirect, CommandVisibility.None)
                CType(ps.PreviewFormEx, Form).AutoScroll = False
                ps.ShowPrintStatusDialog = False
                ps.ShowMarginsWarning = False
                CType(ps.PreviewFormEx, DevExpress.XtraPrinting.Preview.PrintPreviewFormExBase).PrintControl.ShowPageMargins = False
                ps.ExportOptions.PrintPreview.ActionAfterExport = DevExpress.XtraPrinting.ActionAfterExport.AskUser
                ps.ExportOptions.PrintPreview.ShowOptionsBeforeExport = False
                compositeLink.PrintingSystem = ps
                compositeLink.Links.Insert(0, pl)
                compositeLink.CreateDocument()
                compositeLink.ShowPreview()
            Else
                ' For an unmatched caption, columns are best-fit and a footer and font are set.
                ' The restore below undoes the width changes on the grid.
                dv.BestFitColumns()
                pageHF.Footer.Content.Add(My.Resources.Resources.Report_Footer)
                pageHF.Header.Font = New Font("Tahoma", 15, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
            End If

            ' Puts back the column widths, row heights and wrap settings saved at the start, so
            ' the on-screen grid loses the print-only changes made above. This runs only when no
            ' step above throws. An exception jumps to the Catch, and the grid then keeps its
            ' print layout.
            dv.RestoreLayoutFromStream(ms)
            ms.Seek(100, System.IO.SeekOrigin.Begin)
        Catch ex As System.Exception
            ' The full exception is always logged. The message box appears only when show_error is
            ' set, so callers never see a failure any other way.
            GalbeRio.ModMain.WriteLog(ex.ToString)
            If GalbeRio.ModMain.show_error Then
                MessageBox.Show(ex.ToString)
            End If
        Finally
        End Try
    End Sub

End Class
