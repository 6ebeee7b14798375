' Draws a two-series chart with the chart component, saves it as a GIF in the page's folder under
' a per-session name, and points the page's image at it. Page_Load and the drop-down's change
' handler both call GenerateGraphUsingLinearArrays. That method reads the selected item's value as
' the chart type and the first five letters of its text to decide which data dimensions each
' series gets. Before exporting, DeleteFiles removes the session's earlier image so the export
' writes a fresh file.
Imports System.IO
Imports OWC11

Public Class WebForm1
    Inherits System.Web.UI.Page

    ''' <summary>
    ''' Created with each page instance, so each request starts from a fresh chart space that holds
    ''' nothing from earlier requests.
    ''' </summary>
    Dim Chartspace1 As ChartSpace = New ChartSpaceClass()

#Region " Web Form Designer Generated Code "

    'This call is required by the Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    ''' <summary>
    ''' Runs on every request, postbacks included, and needs the drop-down to have a selected item;
    ''' if none is selected, SelectedItem is Nothing and the reads in GenerateGraphUsingLinearArrays
    ''' fail.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        GenerateGraphUsingLinearArrays()
    End Sub

    Private Sub GenerateGraphUsingLinearArrays()
        Dim Cat(), SubCat(), Y(), Y2(), YLabel(), Y2Label(), Category() As Object
        With Chartspace1
            ' Ten points per array; YLabel is Y2 plus one, so at the first point the first series
            ' is at 1 and the second at 2.
            Y = New Object(9) {1, 2, 3, 4, 5, 6, 7, 8, 9, 10}
            Y2 = New Object(9) {1, 2, 3, 4, 5, 6, 7, 8, 9, 10}
            YLabel = New Object(9) {2, 3, 4, 5, 6, 7, 8, 9, 10, 11}

            Cat = New Object(9) {1, 2, 3, 4, 5, 6, 7, 8, 9, 10}
            SubCat = New Object(9) {1, 2, 3, 4, 5, 6, 7, 8, 9, 10}
            Category = New Object(9) {1, 2, 3, 4, 5, 6, 7, 8, 9, 10}
            Y2Label = New Object(9) {1, 2, 3, 4, 5, 6, 7, 8, 9, 10}
            ' Clearing first leaves exactly one chart after Add, so Charts(0) below is always the
            ' chart made here.
            .Clear()
            .Charts.Add()
            Dim chSeries As Object = .Charts(0).SeriesCollection.Add
            Dim chSeries2 As Object = .Charts(0).SeriesCollection.Add

            ' A negative value such as -1 skips the assignment and keeps the chart's default type,
            ' while the text still selects the data layout below.
            If CDbl(cboCharts.SelectedItem.Value) >= 0 Then
                .Charts(0).Type = CInt(cboCharts.SelectedItem.Value)
            End If

            ' Only the first five characters decide the case, so "StockOHLC" falls under "Stock";
            ' a text shorter than five characters is compared whole and goes to Case Else.
            Select Case Left(cboCharts.SelectedItem.Text, 5)
                Case "Scatt"
                    chSeries.SetData(ChartDimensionsEnum.chDimSeriesNames, ChartSpecialDataSourcesEnum.chDataLiteral, "Y")
                    chSeries2.SetData(ChartDimensionsEnum.chDimSeriesNames, ChartSpecialDataSourcesEnum.chDataLiteral, "Y2")
                    chSeries.SetData(ChartDimensionsEnum.chDimXValues, ChartSpecialDataSourcesEnum.chDataLiteral, Y)
                    chSeries2.SetData(ChartDimensionsEnum.chDimXValues, ChartSpecialDataSourcesEnum.chDataLiteral, Y)

                    chSeries.SetData(ChartDimensionsEnum.chDimYValues, ChartSpecialDataSourcesEnum.chDataLiteral, Y2)
                    chSeries2.SetData(ChartDimensionsEnum.chDimYValues, ChartSpecialDataSourcesEnum.chDataLiteral, YLabel)

                Case "Polar"
                    chSeries.SetData(ChartDimensionsEnum.chDimSeriesNames, ChartSpecialDataSourcesEnum.chDataLiteral, "Y")
                    chSeries2.SetData(ChartDimensionsEnum.chDimSeriesNames, ChartSpecialDataSourcesEnum.chDataLiteral, "Y2")

                    chSeries.SetData(ChartDimensionsEnum.chDimThetaValues, ChartSpecialDataSourcesEnum.chDataLiteral, Cat)
                    chSeries2.SetData(ChartDimensionsEnum.chDimThetaValues, ChartSpecialDataSourcesEnum.chDataLiteral, Cat)

                    chSeries.SetData(ChartDimensionsEnum.chDimRValues, ChartSpecialDataSourcesEnum.chDataLiteral, Y2)
                    chSeries2.SetData(ChartDimensionsEnum.chDimRValues, ChartSpecialDataSourcesEnum.chDataLiteral, YLabel)

                ' Only the first series gets data in this case, and in the Stock case too; the
                ' second series added above stays empty.
                Case "Bubbl"
                    chSeries.SetData(ChartDimensionsEnum.chDimXValues, ChartSpecialDataSourcesEnum.chDataLiteral, Y)
                    chSeries.SetData(ChartDimensionsEnum.chDimYValues, ChartSpecialDataSourcesEnum.chDataLiteral, Y2) 'y values
                    chSeries.SetData(ChartDimensionsEnum.chDimBubbleValues, ChartSpecialDataSourcesEnum.chDataLiteral, YLabel)
                Case "Stock"
                    chSeries.SetData(ChartDimensionsEnum.chDimCategories, ChartSpecialDataSourcesEnum.chDataLiteral, SubCat)

                    ' Only this exact text adds open values; any other text starting with "Stock"
                    ' gets high, low and close only.
                    If cboCharts.SelectedItem.Text = "StockOHLC" Then
                        chSeries.SetData(ChartDimensionsEnum.chDimOpenValues, ChartSpecialDataSourcesEnum.chDataLiteral, Y2)
                    End If

                    chSeries.SetData(ChartDimensionsEnum.chDimHighValues, ChartSpecialDataSourcesEnum.chDataLiteral, YLabel)
                    chSeries.SetData(ChartDimensionsEnum.chDimLowValues, ChartSpecialDataSourcesEnum.chDataLiteral, Category)
                    chSeries.SetData(ChartDimensionsEnum.chDimCloseValues, ChartSpecialDataSourcesEnum.chDataLiteral, Y2Label)
                Case "Combo"
                    chSeries.SetData(ChartDimensionsEnum.chDimSeriesNames, ChartSpecialDataSourcesEnum.chDataLiteral, "Y")
                    chSeries2.SetData(ChartDimensionsEnum.chDimSeriesNames, ChartSpecialDataSourcesEnum.chDataLiteral, "Y2")
                    chSeries.SetData(ChartDimensionsEnum.chDimCategories, ChartSpecialDataSourcesEnum.chDataLiteral, SubCat)
                    chSeries2.SetData(ChartDimensionsEnum.chDimCategories, ChartSpecialDataSourcesEnum.chDataLiteral, SubCat)
                    ' Setting the type on each series overrides the chart type, drawing 3D bars
                    ' and a 3D line over the same categories.
                    chSeries.Type = .Constants.chChartTypeBar3D
                    chSeries2.Type = .Constants.chChartTypeLine3D
                    chSeries.SetData(ChartDimensionsEnum.chDimValues, ChartSpecialDataSourcesEnum.chDataLiteral, Y2)
                    chSeries2.SetData(ChartDimensionsEnum.chDimValues, ChartSpecialDataSourcesEnum.chDataLiteral, YLabel)
                Case Else
                    chSeries.SetData(ChartDimensionsEnum.chDimSeriesNames, ChartSpecialDataSourcesEnum.chDataLiteral, "Y")
                    chSeries2.SetData(ChartDimensionsEnum.chDimSeriesNames, ChartSpecialDataSourcesEnum.chDataLiteral, "Y2")
                    chSeries.SetData(ChartDimensionsEnum.chDimCategories, ChartSpecialDataSourcesEnum.chDataLiteral, SubCat)
                    chSeries2.SetData(ChartDimensionsEnum.chDimCategories, ChartSpecialDataSourcesEnum.chDataLiteral, SubCat)
                    chSeries.SetData(ChartDimensionsEnum.chDimValues, ChartSpecialDataSourcesEnum.chDataLiteral, Y2)
                    chSeries2.SetData(ChartDimensionsEnum.chDimValues, ChartSpecialDataSourcesEnum.chDataLiteral, YLabel)
            End Select

            .Charts(0).HasLegend = True
            .Charts(0).Legend.Position = ChartLegendPositionEnum.chLegendPositionBottom

            .HasChartSpaceTitle = True
            .ChartSpaceTitle.Caption = "ChartSpace Title"

            .ChartSpaceTitle.Font.Bold = True
            .ChartSpaceTitle.Font.Underline = UnderlineStyleEnum.owcUnderlineStyleSingle
            ' The trendline is added to the first series only, index 0.
            .Charts(0).SeriesCollection(0).Trendlines.Add()

            Dim fileName As String
            ' Each session writes a file name of its own in the page folder, so each drawing replaces
            ' that session's last image and no other visitor's.
            fileName = Server.MapPath(".") & "\" & Session.SessionID & "Sample.gif"
            DeleteFiles(Server.MapPath("."))
            ' Writes an 800 by 400 GIF to the path built above, in the same folder DeleteFiles has
            ' just cleared.
            Chartspace1.ExportPicture(fileName, "gif", 800, 400)
            ' The relative URL resolves against the page's own folder, which is where MapPath(".")
            ' put the file.
            Image1.ImageUrl = Session.SessionID & "Sample.gif"
        End With

    End Sub

    ''' <summary>
    ''' Deletes this session's earlier chart image from the given folder.
    ''' </summary>
    Private Sub DeleteFiles(ByVal strPath As String)

        Dim myDir As DirectoryInfo = New DirectoryInfo(strPath)

        Dim myFiles() As FileInfo
        ' The pattern is the exact file name, so only this session's file can match; on a
        ' session's first request the array is empty and nothing is deleted.
        myFiles = myDir.GetFiles(Session.SessionID & "Sample.gif")

        Dim myFile As FileInfo
        For Each myFile In myFiles
            myFile.Delete()

        Next
    End Sub

    ''' <summary>
    ''' Redraws with the newly selected chart type.
    ''' </summary>
    Private Sub cboCharts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCharts.SelectedIndexChanged
        GenerateGraphUsingLinearArrays()
    End Sub
End Class
